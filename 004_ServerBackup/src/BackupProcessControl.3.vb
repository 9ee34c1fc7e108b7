' Checks a backup task's destination and disk space before a run, starts the backup worker thread,
' counts and sizes source trees, copies folders to disk or FTP and finds files missing from an
' earlier Zip archive. Task settings are read by column position from the rows of Form1.lvTasks,
' so each index here must match how those rows are filled. The pre-checks report failure through
' the labels and buttons, mark bkp_result FAILED and call DoEndWorks before returning False. The
' counters iFolderFilesCnt, iBytesCnt and iBytesTransfered are class fields that are added to here
' but not reset.
Imports System.IO
Imports System.Threading
Imports Ionic.Zip

Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

    'GLOBAL OPTIONS

    Private Function BackupDestExists(ByVal iTaskIndex As Integer) As Boolean
        ' Returns False only after reporting a failed destination. Any exception while reading the
        ' task row or checking the destination is swallowed, and the method then returns True.
        Try
            ' Column 28 holds the FTP flag as text. Text that CType cannot turn into a Boolean
            ' throws and goes to the catch.
            Dim bBackup_On_FTP As Boolean = CType(Form1.lvTasks.Items(iTaskIndex).SubItems(28).Text, Boolean)
            If bBackup_On_FTP Then
                Dim sFTPServer As String = Form1.lvTasks.Items(iTaskIndex).SubItems(29).Text
                Dim sFTPUser As String = Form1.lvTasks.Items(iTaskIndex).SubItems(30).Text
                Dim sFTPPass As String = Form1.lvTasks.Items(iTaskIndex).SubItems(31).Text

                ' Columns 29 to 31 give the server, user and password. The FTP failure text goes
                ' to lbInfo, while the local-folder failure below goes to lbExtraInfo.
                If Not FTPConnectionSuccess(sFTPServer, sFTPUser, sFTPPass) Then
                    Dim sTaskName As String = Form1.lvTasks.Items(iTaskIndex).SubItems(1).Text
                    Dim sBackupTaskFilename As String = Form1.lvTasks.Items(iTaskIndex).SubItems(10).Text
                    Me.lbTaskName.Text = sTaskName + " , FILE : ''" + sBackupTaskFilename + "''"
                    Dim sErrorMsg As String = "ERROR : Backup destination: ''" + sFTPServer + "'' connection failed!"
                    Me.lbInfo.Text = sErrorMsg
                    Me.lbInfo.ForeColor = Color.Red
                    Me.lbPercentComplete.Text = "0% Complete"
                    Me.btnStartStop.Enabled = False
                    Me.btnCancel.Enabled = False
                    Me.bkp_result = BACKUP_RESULT.FAILED
                    Dim bRunningBackupTasksChecked As Boolean = CType(Form1.lvTasks.Items(iTaskIndex).SubItems(24).Text, Boolean)
                    Dim sEndDateTime As String = Now.ToString
                    ' DoEndWorks gets the same message shown on the form, with True as its second
                    ' argument. It runs before False is returned, so the caller only has to stop.
                    DoEndWorks(sErrorMsg, True)
                    Return False
                End If
            Else
                ' Column 4 is the local or network destination folder. A blank value also fails
                ' Directory.Exists and gets its own message below.
                Dim sBackupDest As String = Form1.lvTasks.Items(iTaskIndex).SubItems(4).Text
                If Not Directory.Exists(sBackupDest) Then
                    Dim sTaskName As String = Form1.lvTasks.Items(iTaskIndex).SubItems(1).Text
                    Dim sBackupTaskFilename As String = Form1.lvTasks.Items(iTaskIndex).SubItems(10).Text
                    ' Only this branch stores the task file name in sTaskFilename before ending.
                    Me.sTaskFilename = sBackupTaskFilename
                    Me.lbTaskName.Text = sTaskName + " , FILE : ''" + sBackupTaskFilename + "''"
                    Dim sErrorMsg As String = ""
                    ' Trim makes a destination made only of spaces count as empty.
                    If Trim(sBackupDest) = "" Then
                        sErrorMsg = "ERROR : You have not set backup destination! Backup destination is empty."
                        Me.lbExtraInfo.Text = sErrorMsg
                    Else
                        sErrorMsg = "ERROR : Backup destination: ''" + sBackupDest + "'' does not exist!"
                        Me.lbExtraInfo.Text = sErrorMsg
                    End If
                    Me.lbInfo.ForeColor = Color.Red
                    Me.lbPercentComplete.Text = "0% Complete"
                    Me.btnStartStop.Enabled = False
                    Me.btnCancel.Enabled = False
                    Me.bkp_result = BACKUP_RESULT.FAILED
                    Dim bRunningBackupTasksChecked As Boolean = CType(Form1.lvTasks.Items(iTaskIndex).SubItems(25).Text, Boolean)
                    Dim sEndDateTime As String = Now.ToString

                    DoEndWorks(sErrorMsg, True)
                    Return False                        'The specific destination path does not exists
                End If
            End If
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns False after reporting when the source total is at least the free space on the
    ''' destination drive. FTP and UNC destinations skip the check and return True. Exceptions are
    ''' swallowed, and the method then returns True.
    ''' </summary>
    Private Function AvailableDiskSpace(ByVal iTaskIndex As Integer) As Boolean
        Try
            Dim bBackup_On_FTP As Boolean = CType(Form1.lvTasks.Items(iTaskIndex).SubItems(28).Text, Boolean)
            If bBackup_On_FTP Then
                Return True
            End If
            Dim sBackupDest As String = Form1.lvTasks.Items(iTaskIndex).SubItems(4).Text
            Dim dirBackupDest As New DirectoryInfo(sBackupDest)
            ' A path such as \\server\share starts with \\, so it returns here. A DirectoryInfo
            ' made with New is never Nothing, so the StartsWith test decides.
            If Not IsNothing(dirBackupDest) And sBackupDest.StartsWith("\\") Then
                Return True                             'Can not calculate free space on network locations
            End If
            Dim dirRootDrive As DirectoryInfo
            ' The drive comes from the root of the destination, for example C:\ for
            ' C:\Backups\Daily. DriveInfo then reports that drive's free space for the current
            ' user.
            dirRootDrive = dirBackupDest.Root
            Dim driveinfoCurDrive As New DriveInfo(dirRootDrive.Name)
            Dim iNeedSpace As Long = 0
            Dim sFILES() As String
            Dim sTempDir As String
            ' Column 39 lists the task sources joined by "*@!*". For example,
            ' "C:\Docs*@!*D:\a.txt" splits into two paths, and blank pieces are skipped.
            Dim sTaskFiles As String = Form1.lvTasks.Items(iTaskIndex).SubItems(39).Text
            sFILES = Split(sTaskFiles, "*@!*")
            For Each sTempDir In sFILES
                If Trim(sTempDir) <> "" Then
                    ' CalcFilesBytesLength adds into the shared iBytesCnt field and returns it.
                    ' After the loop, iNeedSpace therefore holds the running total of all paths
                    ' plus whatever iBytesCnt held before.
                    iNeedSpace = CalcFilesBytesLength(sTempDir)
                End If
            Next

            ' The test uses >=, so a total exactly equal to the free space also fails.
            If iNeedSpace >= driveinfoCurDrive.AvailableFreeSpace Then        'Check if available drive space is enough
                Dim sTaskName As String = Form1.lvTasks.Items(iTaskIndex).SubItems(1).Text
                Dim sBackupTaskFilename As String = Form1.lvTasks.Items(iTaskIndex).SubItems(10).Text
                Me.lbTaskName.Text = sTaskName + " , FILE : ''" + sBackupTaskFilename + "''"
                Dim sErrorMsg As String = "ERROR : There is not enough disk space! Check backup destination disk or select another destination."
                Me.lbInfo.Text = sErrorMsg
                Me.lbInfo.ForeColor = Color.Red
                Me.lbPercentComplete.Text = "0% Complete"
                Me.btnStartStop.Enabled = False
                Me.btnCancel.Enabled = False
                Me.bkp_result = BACKUP_RESULT.FAILED
                Dim bRunningBackupTasksChecked As Boolean = CType(Form1.lvTasks.Items(iTaskIndex).SubItems(25).Text, Boolean)
                Dim sEndDateTime As String = Now.ToString

                DoEndWorks(sErrorMsg, True)
                Return False            'There is not enough drive space to copy the files
            End If
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Starts BackupThread on a new thread for the row at the iTaskIndex field. That field must be
    ''' set before this call, because the priority is read from that row.
    ''' </summary>
    Private Sub InitThread()
        Try
            trd = New Thread(New ThreadStart(AddressOf BackupThread))
            ' The name uses Module1.ThreadNum as it stands. This method does not change that
            ' number.
            trd.Name = "Thread" + CStr(Module1.ThreadNum)
            ' A background thread does not keep the process alive after the forms close.
            trd.IsBackground = True

            ' Column 32 holds the priority text. A value that matches none of the cases, including
            ' an empty one, leaves the thread at Normal.
            Dim sTaskPriority As String = Form1.lvTasks.Items(iTaskIndex).SubItems(32).Text
            Dim tdpPriority As ThreadPriority = Threading.ThreadPriority.Normal
            Select Case sTaskPriority
                Case "Above Normal"
                    tdpPriority = Threading.ThreadPriority.AboveNormal
                Case "Below Normal"
                    tdpPriority = Threading.ThreadPriority.BelowNormal
                Case "Highest"
                    tdpPriority = Threading.ThreadPriority.Highest
                Case "Lowest"
                    tdpPriority = Threading.ThreadPriority.Lowest
                Case "Normal"
                    tdpPriority = Threading.ThreadPriority.Normal
            End Select
            trd.Priority = tdpPriority
            trd.Start()
        Catch ex As Exception

            ' A failure to create or start the thread is reported and recorded in arBackupErrors
            ' with the method name. It is then handed to ErrorActions.
            Dim sErrorMsg As String = "ERROR : message=" + ex.Message + " , source=" + ex.Source
            CallErrorReport(sErrorMsg, True)
            Me.arBackupErrors.Add(sErrorMsg + " FUNCTION : InitThread")

            ErrorActions(sErrorMsg)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the items under sourcePath into the shared iFolderFilesCnt field: one per file and
    ''' one per subdirectory. These are the same units CopyDirectory uses to advance ProgressBar1.
    ''' The field is not reset here, so it must be cleared before a fresh count.
    ''' </summary>
    Private Function CalcDirsAndSubdirsFiles(ByVal sourcePath As String) As Long
        Try
            ' This is an exact match: only a file whose attributes are Archive and nothing else
            ' takes this branch. A file with other flags as well, such as ReadOnly, falls to the
            ' last branch, which also counts one. A missing path makes GetAttributes throw.
            If IO.File.GetAttributes(sourcePath) = IO.FileAttributes.Archive Then   'A file has been selected instead of a folder
                iFolderFilesCnt += 1
            ElseIf Directory.Exists(sourcePath) Then
                ' Only a folder whose attributes are exactly Directory, Hidden and System is
                ' skipped. A folder that is only Hidden is still counted.
                If Not IO.File.GetAttributes(sourcePath) = (IO.FileAttributes.Directory Or IO.FileAttributes.Hidden Or IO.FileAttributes.System) Then     'Hidden and System directory are skipped
                    iFolderFilesCnt += Directory.GetFiles(sourcePath).Length
                    For Each folder As String In Directory.GetDirectories(sourcePath)
                        iFolderFilesCnt += 1
                        ' The recursive call adds into the same field and returns it, so this
                        ' assignment keeps the running total, including the one just added.
                        ' Example: a folder with 2 files and one subfolder holding 3 files gives 2
                        ' + 1 + 3 = 6.
                        iFolderFilesCnt = CalcDirsAndSubdirsFiles(folder)
                    Next
                End If
            Else
                iFolderFilesCnt += 1
            End If
        Catch ex As Exception

            ' Any error marks the whole backup FAILED and sets bBackupError. The count gathered up
            ' to that point is still returned.
            Dim sErrorMsg As String = "ERROR : message=" + ex.Message + " , source=" + ex.Source
            CallErrorReport(sErrorMsg, True)
            Me.arBackupErrors.Add(sErrorMsg + " FUNCTION : CalcDirsAndSubdirsFiles")

            If bENABLE_LOG_FILE Then
                Me.objLog.Write2LogFile(sErrorMsg)
            End If
            Me._BKP_RESULT = BACKUP_RESULT.FAILED
            Me.sLabelInfoMsg = "FAILED - " + sErrorMsg
            ' sLabelInfoMsg is set before InvokeMethod calls UpdateLabelInfoMsg. Status text is
            ' passed this way throughout the class.
            InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
            Me.bBackupError = True

        End Try
        Return iFolderFilesCnt
    End Function

    ''' <summary>
    ''' Adds the byte size of a file, or of every file under a folder, into the shared iBytesCnt
    ''' field and returns the field. A path that is neither a file nor a folder adds nothing. Each
    ''' subfolder also adds 1, and the field is not reset here.
    ''' </summary>
    Private Function CalcFilesBytesLength(ByVal sourcePath As String) As Long
        Try
            'https://msdn.microsoft.com/en-us/library/bb762914(v=vs.71).aspx
            If System.IO.File.Exists(sourcePath) = True Then
                Dim objFile As FileInfo = New FileInfo(sourcePath)
                iBytesCnt += objFile.Length
            ElseIf System.IO.Directory.Exists(sourcePath) = True Then
                For Each sD In Directory.GetFiles(sourcePath)               'add files size
                    Dim objFile As FileInfo = New FileInfo(sD)
                    iBytesCnt += objFile.Length
                Next
                For Each foldername In Directory.GetDirectories(sourcePath) 'enumerate subdirectories
                    iBytesCnt += 1
                    ' The recursive call adds into iBytesCnt and returns it, so the assignment
                    ' keeps the sum. Example: files of 100 and 50 bytes plus a subfolder holding a
                    ' 10-byte file give 100 + 50 + 1 + 10 = 161.
                    iBytesCnt = CalcFilesBytesLength(foldername)
                Next
            End If
        Catch ex As Exception

            ' An error marks the backup FAILED, but the partial sum is still returned.
            ' AvailableDiskSpace then compares that partial figure.
            Dim sErrorMsg As String = "ERROR : message=" + ex.Message + " , source=" + ex.Source
            CallErrorReport(sErrorMsg, True)
            Me.arBackupErrors.Add(sErrorMsg + " FUNCTION : CalcFilesBytesLength")

            If bENABLE_LOG_FILE Then
                Me.objLog.Write2LogFile(sErrorMsg)
            End If
            Me._BKP_RESULT = BACKUP_RESULT.FAILED
            Me.sLabelInfoMsg = "FAILED - " + sErrorMsg
            InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
            Me.bBackupError = True
        End Try
        Return iBytesCnt
    End Function

    ''' <summary>
    ''' Copies the files of sourcePath into destPath, then handles each subfolder by calling itself.
    ''' Files go to disk, or through Copy2FTP when bUpload2FTP is set. Each file passes three
    ''' filters in order: IsAcceptedFileAttribute, the extension list and the exact-name exclusion
    ''' list. bIsFile is not read here.
    ''' </summary>
    Private Sub CopyDirectory(ByVal sourcePath As String, ByVal destPath As String, Optional ByVal bIsFile As Boolean = True)
        Try
            Dim bres As Boolean = False
            ' CANCEL_ALL_ACTIONS is checked on entry and before each subfolder, not between files.
            ' A cancel therefore lets the files of the current folder finish.
            If CANCEL_ALL_ACTIONS Then Return       'Cancel all the file copy actions

            ' Directory.Exists checks the local file system even when uploading. In FTP mode, the
            ' create request is sent whenever no local folder has that path.
            If Not Directory.Exists(destPath) Then
                If bUpload2FTP Then
                    If bENABLE_LOG_FILE Then
                        Me.objLog.Write2LogFile("Create directory on FTP : " + destPath)
                    End If

                    ' Copy2FTP is called with True and empty names for a folder, and below with
                    ' False and the target name for a file. A failed folder creation is only
                    ' recorded, and the file copies into that folder are still tried.
                    bres = Copy2FTP(destPath, True, "", "")
                    If Not bres Then
                        'Failed to create directory on ftp

                        Me.arBackupErrors.Add("Failed to create directory : " + destPath)

                        sLabelInfoMsg = "Failed to create directory : " + destPath
                        InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                        If bENABLE_LOG_FILE Then
                            Me.objLog.Write2LogFile("Failed to create directory : " + destPath)
                        End If
                    Else
                        sLabelInfoMsg = "Created directory on FTP : " + destPath
                        InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                        If bENABLE_LOG_FILE Then
                            Me.objLog.Write2LogFile("Created directory on FTP : " + destPath)
                        End If
                    End If
                Else
                    If bENABLE_LOG_FILE Then
                        Me.objLog.Write2LogFile("Creating directory : " + destPath)
                    End If
                    sLabelInfoMsg = "Creating directory : " + destPath
                    InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                    ' CreateDirectory also creates any missing parent folders.
                    Directory.CreateDirectory(destPath)
                End If
            End If

            For Each sItem In Directory.GetFiles(sourcePath)
                Dim destFileName As String = Path.Combine(destPath, Path.GetFileName(sItem))
                Dim objFileInfo As New IO.FileInfo(sItem)

                If bENABLE_LOG_FILE Then
                    Me.objLog.Write2LogFile("Checking file attributes : " + objFileInfo.Name)
                End If
                sLabelInfoMsg = "Checking file attributes : " + objFileInfo.Name
                InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)

                If IsAcceptedFileAttribute(objFileInfo.Attributes) Then
                    If bENABLE_LOG_FILE Then
                        Me.objLog.Write2LogFile("Checking extentions : " + objFileInfo.Name)
                    End If
                    sLabelInfoMsg = "Checking extentions : " + objFileInfo.Name
                    InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                    ' The extension is upper-cased and passed to IncludesExt, which returns True
                    ' when it appears in sEXCLUDE_EXT. True here therefore means the file is left
                    ' out.
                    If Not IncludesExt(objFileInfo.Extension.ToUpper()) Then
                        ' The exclusion list is matched by whole names between its ";"
                        ' separators, ignoring case. "a.txt" is kept if the list holds "data.txt".
                        If Not (";" & sEXCLUDE_FILES.ToUpper() & ";").Contains(";" & objFileInfo.Name.ToUpper() & ";") Then
                            ' ProgressBar2 gives a two-step bar for each file. It is set to 1
                            ' before the copy and to 2 once the branch below ends, whatever the
                            ' result.
                            ProgressBar2.Value = 1

                            If bUpload2FTP Then
                                bres = Copy2FTP(objFileInfo.FullName, False, destFileName, "")
                                If Not bres Then

                                    Me.arBackupErrors.Add("Failed to copy file on FTP : " + destFileName)

                                    sLabelInfoMsg = "Failed to copy file on FTP : " + destFileName
                                    InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    If bENABLE_LOG_FILE Then
                                        Me.objLog.Write2LogFile("Failed to copy file on FTP : " + destFileName)
                                    End If
                                Else
                                    ' iBytesTransfered grows only after successful copies. It is
                                    ' shown in bytes below 1024, otherwise in kilobytes: 1536
                                    ' bytes is 1.5, which "#,### KB" rounds to "2 KB".
                                    iBytesTransfered += objFileInfo.Length
                                    If iBytesTransfered < 1024 Then
                                        Me.lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                                    Else
                                        Me.lbExtraInfo.Text = "Bytes transfered : " + Format(iBytesTransfered / 1024, "#,### KB")
                                    End If
                                End If
                            ElseIf System.IO.File.Exists(destFileName) Then
                                ' iREPLACE_EXISTING_FILE_ACTION decides what happens when the
                                ' target exists. 0 replaces only an older target, 1 writes under
                                ' the name from RenameNewFile, 2 leaves the target and 3 always
                                ' replaces it. Other values copy nothing.
                                If iREPLACE_EXISTING_FILE_ACTION = 0 Then
                                    Dim objNewFile As New IO.FileInfo(destFileName)
                                    ' Date.Compare is positive only when the source was written
                                    ' later, in UTC. An equal or newer target is kept and adds
                                    ' nothing to the byte total.
                                    Dim iRes As Integer = Date.Compare(objFileInfo.LastWriteTimeUtc, objNewFile.LastWriteTimeUtc)
                                    If iRes > 0 Then
                                        ' Attributes are reset to Normal first, so a read-only
                                        ' target can still be deleted.
                                        System.IO.File.SetAttributes(destFileName, IO.FileAttributes.Normal)
                                        System.IO.File.Delete(destFileName)
                                        If bENABLE_LOG_FILE Then
                                            Me.objLog.Write2LogFile("Copying file : " + destFileName)
                                        End If
                                        sLabelInfoMsg = "Copying file : " + objFileInfo.Name
                                        InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                        Try
                                            ' If the copy throws, for example because the source
                                            ' is locked, ShadowFile returns another path for the
                                            ' file and the copy is tried once more. A second
                                            ' failure goes to the outer catch and ends this
                                            ' folder.
                                            System.IO.File.Copy(sItem, destFileName, True)
                                        Catch exInner As Exception

                                            'Work around the file in use lock of windows with shadow copies
                                            sItem = ShadowFile(sItem, True)

                                            System.IO.File.Copy(sItem, destFileName, True)

                                        End Try
                                        iBytesTransfered += objFileInfo.Length
                                        If iBytesTransfered < 1024 Then
                                            Me.lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                                        Else
                                            Me.lbExtraInfo.Text = "Bytes transfered : " + Format(iBytesTransfered / 1024, "#,### KB")
                                        End If
                                    End If
                                ElseIf iREPLACE_EXISTING_FILE_ACTION = 1 Then
                                    ' The renamed path replaces destFileName. The log therefore
                                    ' shows the new name, while the status line shows the source
                                    ' name.
                                    Dim sRenamedFilename As String = RenameNewFile(destFileName)
                                    destFileName = sRenamedFilename
                                    If bENABLE_LOG_FILE Then
                                        Me.objLog.Write2LogFile("Copying file : " + destFileName)
                                    End If
                                    sLabelInfoMsg = "Copying file : " + objFileInfo.Name
                                    InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    Try
                                        System.IO.File.Copy(sItem, destFileName, True)
                                    Catch exInner As Exception

                                        'Work around the file in use lock of windows with shadow copies
                                        sItem = ShadowFile(sItem, True)

                                        System.IO.File.Copy(sItem, destFileName, True)

                                    End Try
                                    iBytesTransfered += objFileInfo.Length
                                    If iBytesTransfered < 1024 Then
                                        Me.lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                                    Else
                                        Me.lbExtraInfo.Text = "Bytes transfered : " + Format(iBytesTransfered / 1024, "#,### KB")
                                    End If
                                ElseIf iREPLACE_EXISTING_FILE_ACTION = 2 Then       'Skip the existing file
                                ElseIf iREPLACE_EXISTING_FILE_ACTION = 3 Then       'Replace all existing files
                                    ' Option 3 deletes the target without comparing dates.
                                    System.IO.File.SetAttributes(destFileName, IO.FileAttributes.Normal)
                                    System.IO.File.Delete(destFileName)
                                    If bENABLE_LOG_FILE Then
                                        Me.objLog.Write2LogFile("Copying file : " + destFileName)
                                    End If
                                    sLabelInfoMsg = "Copying file : " + objFileInfo.Name
                                    InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    Try
                                        System.IO.File.Copy(sItem, destFileName, True)
                                    Catch exInner As Exception

                                        'Work around the file in use lock of windows with shadow copies
                                        sItem = ShadowFile(sItem, True)

                                        System.IO.File.Copy(sItem, destFileName, True)

                                    End Try
                                    iBytesTransfered += objFileInfo.Length
                                    If iBytesTransfered < 1024 Then
                                        Me.lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                                    Else
                                        Me.lbExtraInfo.Text = "Bytes transfered : " + Format(iBytesTransfered / 1024, "#,### KB")
                                    End If
                                End If
                            Else
                                'Copy the file
                                If bENABLE_LOG_FILE Then
                                    Me.objLog.Write2LogFile("Copying file : " + destFileName)
                                End If
                                sLabelInfoMsg = "Copying file : " + objFileInfo.Name
                                InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                Try
                                    System.IO.File.Copy(sItem, destFileName, True)
                                Catch exInner As Exception

                                    'Work around the file in use lock of windows with shadow copies
                                    sItem = ShadowFile(sItem, True)

                                    System.IO.File.Copy(sItem, destFileName, True)

                                End Try
                                iBytesTransfered += objFileInfo.Length
                                If iBytesTransfered < 1024 Then
                                    Me.lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                                Else
                                    Me.lbExtraInfo.Text = "Bytes transfered : " + Format(iBytesTransfered / 1024, "#,### KB")
                                End If

                            End If

                            ProgressBar2.Value = 2
                        Else
                            ' Filtered files are noted in arBackupErrors with the filter that
                            ' dropped them. That list therefore holds skips as well as real
                            ' errors.
                            Me.arBackupErrors.Add("sEXCLUDE_FILES.Contains : " + objFileInfo.Name)
                        End If
                    Else
                        Me.arBackupErrors.Add("sEXCLUDE_EXT.Contains : " + objFileInfo.Name)
                    End If
                Else
                    Me.arBackupErrors.Add("IsAcceptedFileAttribute : " + objFileInfo.Name)
                End If

                ' The bar moves for every file, whether it was copied, skipped, filtered out or
                ' kept back because the target was newer. This matches the per-file units counted
                ' by CalcDirsAndSubdirsFiles.
                ProgressBar1.Value += 1                                                             'Increase progress bar for each file copy
                LabelPercentSetValue(ProgressBar1.Value)
            Next

            ' Subfolders are handled after all the files of this folder, depth first. Each
            ' subfolder moves ProgressBar1 by one before its own contents are counted.
            For Each sourceDir In Directory.GetDirectories(sourcePath)
                If CANCEL_ALL_ACTIONS Then Return                                                   'Cancel all the file copy actions

                Dim destinationDirName As String = Path.Combine(destPath, Path.GetFileName(sourceDir))
                If bENABLE_LOG_FILE Then
                    Me.objLog.Write2LogFile("Copying directory : " + sourceDir)
                End If
                ProgressBar1.Value += 1                                                             'Increase progress bar for each file copy
                LabelPercentSetValue(ProgressBar1.Value)
                ' The recursive call catches its own errors. A failure inside one subfolder stops
                ' only that subfolder, and the loop goes on with the next.
                CopyDirectory(sourceDir, destinationDirName)
            Next
        Catch ex As Exception
            ' An error here stops the remaining files and subfolders of this folder. Examples are
            ' a folder that cannot be listed or a second failed copy. The error is then passed to
            ' ErrorActions.
            Dim sErrorMsg As String = "ERROR: message=" + ex.Message + " , source=" + ex.Source
            Me.arBackupErrors.Add(sErrorMsg + " FUNCTION: CopyDirectory")

            ErrorActions(sErrorMsg)

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the extension, without its dots, appears anywhere in sEXCLUDE_EXT,
    ''' ignoring case. An empty extension returns False. The match is by substring: ".LOG" becomes
    ''' "LOG" and is found in "*.LOG;*.TMP", and "TX" would also be found in "*.TXT".
    ''' </summary>
    Private Function IncludesExt(ByVal sExt As String) As Boolean
        If Trim(sExt) = "" Then Return False
        sExt = sExt.Replace(".", "")
        If Not sEXCLUDE_EXT.ToUpper().Contains(sExt.ToUpper()) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True for an existing folder, or for an existing file whose attributes include
    ''' Archive. Blank input, a path that makes GetAttributes throw, and a file without the Archive
    ''' flag all return False.
    ''' </summary>
    Private Function FileOrDirExists(ByVal sItem As String) As Boolean
        Try
            sItem = Trim(sItem)
            If sItem = "" Then
                Return False
            End If

            Dim sAtt As String = System.IO.File.GetAttributes(sItem).ToString
            Dim bItemExists As Boolean = False

            ' The attribute set is turned into its flag names, for example "ReadOnly, Directory",
            ' and searched as text. Folders are tested first.
            If InStr(sAtt.ToUpper(), "Directory".ToUpper()) > 0 Then
                If Directory.Exists(sItem) Then
                    Return True
                End If
            ElseIf InStr(sAtt.ToUpper(), "Archive".ToUpper()) > 0 Then
                If System.IO.File.Exists(sItem) Then
                    Return True
                End If
            End If

        Catch ex As Exception
            Debug.Print("Exception ... " + sItem + " , " + ex.Message + " , " + ex.StackTrace.ToString())
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Lists the source items whose path does not end with the name of any entry in the Zip archive
    ''' at sLastArchive, read with DotNetZip's ZipFile. Returns Nothing when the archive does not
    ''' exist or no unmatched item is found.
    ''' </summary>
    Private Function FindNewFilesInLastArchive(ByVal sLastArchive As String, ByVal sPaths() As String) As String()
        Dim sNewFiles() As String = Nothing
        Try
            If Not FileOrDirExists(sLastArchive) Then
                Return Nothing
            End If

            Dim s As String
            For Each s In sPaths
                s = Trim(s)
                If s <> "" Then
                    ' Each non-blank path goes through GetDirsAndSubdirsFiles. Its result is
                    ' stored in arDirsAndFiles, which the loop below matches against the archive.
                    Me.arDirsAndFiles = GetDirsAndSubdirsFiles(s)
                End If
            Next

            Dim iCnt As Integer = 0
            ' Using disposes the ZipFile when matching ends, including when an exception jumps to
            ' the catch.
            Using zip As ZipFile = New ZipFile(sLastArchive)
            Dim sItem As String
            Dim iCntVar As Integer
            Dim bFound As Boolean
            For Each sItem In Me.arDirsAndFiles
                iCntVar = zip.EntryFileNames.Count
                Dim i As Integer = 0
                bFound = False
                Dim ze As ZipEntry
                Dim entSrc As ZipEntrySource

                ' Each item is checked against the entries one by one until a match is found. The
                ' cost grows with the number of items times the number of entries.
                Do
                    ze = zip.Entries(i)

                    entSrc = ze.Source

                    ' Both sides are upper-cased, and the item's backslashes become the forward
                    ' slashes that Zip entry names use. For example, "C:\Data\a.txt" becomes
                    ' "C:/DATA/A.TXT" and matches the entry "Data/a.txt".
                    If sItem.ToUpper().Replace("\", "/").EndsWith(ze.FileName.ToUpper()) Then       'Check all the path b.c. in some points it uses \ and some others this \ is converted to \\
                        bFound = True
                        Exit Do
                    End If
                    i += 1
                Loop While (i < zip.EntryFileNames.Count)
                If Not bFound Then
                    ' ReDim Preserve grows the result by one slot for each unmatched item and
                    ' keeps those already stored. The array stays Nothing until the first
                    ' unmatched item.
                    ReDim Preserve sNewFiles(iCnt)
                    sNewFiles(iCnt) = sItem
                    iCnt += 1
                End If
            Next
            End Using
        Catch ex As Exception
        End Try
        ' Errors, including an archive that cannot be read, are swallowed. Whatever was collected
        ' before the error is returned.
        Return sNewFiles
    End Function

End Class
