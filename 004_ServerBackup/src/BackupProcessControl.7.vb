' Runs the delete, filter, compress and progress steps of a backup inside the user control, all
' working on shared fields of the partial class. DeleteSourceFiles and DeleteDirSubDirsAndFiles
' remove a source file or folder tree, and advance ProgressBar1 and the percent label as they go.
' CreateZipFile checks a source path against the attribute, extension and exclusion rules, adds it
' to the shared Ionic.Zip archive zip1, and either saves one archive per source or leaves the
' entry for a single combined archive. Save events from zip1 pass through zip1_SaveProgress into
' StepArchiveProgress and the small progress-bar helpers. Values reach the UI methods through
' fields such as sLabelInfoMsg, sLabelPercentValue, iEntriesTotal and iEntriesSaved, because the
' delegates given to InvokeMethod take no arguments. Errors go to CallErrorReport and
' arBackupErrors, and the cancel flags lead to AbortAll.
Imports System.Windows
Imports System.Windows.Forms.Application
Imports System.Drawing

Imports Microsoft.Win32
Imports System.Threading

Imports Ionic.Zip
Imports Ionic.zlib

Imports System.IO

Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Removes one source path, either a whole non-System folder tree or a single non-System file,
    ''' and reports each removal on the info label and in the log file when logging is on.
    ''' </summary>
    Public Sub DeleteSourceFiles(ByVal sPath As String)
        Dim sErrorInfo As String
        Dim sFileAttribute As String
        Try

            ' The cancel flag is checked once per call, before any deletion. The recursive folder
            ' delete below never checks it, so a cancel takes effect only between top-level paths.
            If CANCEL_ALL_ACTIONS = True Then
                AbortAll()
                Exit Sub
            End If

            ' The increment is held under Maximum, so a full bar does not stop the delete.
            If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
            LabelPercentSetValue(ProgressBar1.Value)

            ' File.GetAttributes throws when sPath does not exist, so a missing path goes straight
            ' to the catch block and is recorded as an error rather than skipped.
            sFileAttribute = File.GetAttributes(sPath).ToString

            ' GetAttributes(...).ToString gives flag names such as "Directory, Archive", so these
            ' are name substring tests. Non-System folders are removed recursively. Files are
            ' deleted, whatever their other attributes, when System is not set; anything else
            ' stays in place.
            If InStr(sFileAttribute.ToUpper, "Directory".ToUpper) > 0 And _
                    InStr(sFileAttribute.ToUpper, "System".ToUpper) <= 0 Then
                ' The folder path advances ProgressBar1 once here, and DeleteDirSubDirsAndFiles
                ' advances it again for every file and folder it removes.
                DeleteDirSubDirsAndFiles(sPath)

                ' Refreshes the percent label with the bar value as left by the recursive delete,
                ' which may have moved it several steps.
                LabelPercentSetValue(ProgressBar1.Value)

            ElseIf File.Exists(sPath) And _
                    InStr(sFileAttribute.ToUpper, "System".ToUpper) <= 0 Then

                ' File.Delete refuses a read-only file, so the attributes are reset to Normal
                ' first. A Hidden, ReadOnly or Archive file is therefore deleted just like a plain
                ' one.
                File.SetAttributes(sPath, FileAttributes.Normal)
                File.Delete(sPath)

                sLabelInfoMsg = "Deleting : " & sPath
                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)

                If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Deleting : " & sPath)
                LabelPercentSetValue(ProgressBar1.Value)

            End If

        Catch ex As Exception
            ' A failure here is added to arBackupErrors, but unlike the recursive delete it leaves
            ' the backup result and error flag unchanged.
            sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & _
                                    ex.Source
            CallErrorReport(sErrorInfo, True)
            arBackupErrors.Add(ex.Message & " FUNCTION : DeleteSourceFiles")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a folder bottom-up: the folder's own files first, then each subfolder by recursion,
    ''' then the folder itself once it holds no files. Every level has its own Try, so a failure
    ''' inside one subfolder is recorded and the parent carries on with its next subfolder.
    ''' </summary>
    Private Function DeleteDirSubDirsAndFiles(ByVal sPath As String) As Long
        Dim strSubDir As String
        Dim s As String

        Dim arDirs() As String
        Dim sErrorInfo As String
        Try

            ' This is an equality test, not a flag test, so only a path whose attributes are
            ' exactly Archive is deleted as a file here. ReadOnly plus Archive does not match;
            ' such a file falls to the Directory.Exists test, which is False for a file, so
            ' nothing happens to it.
            If File.GetAttributes(sPath) = FileAttributes.Archive Then

                File.SetAttributes(sPath, FileAttributes.Normal)
                File.Delete(sPath)

                sLabelInfoMsg = "Deleting : " & sPath
                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)

                If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Deleting : " & sPath)
                If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
                LabelPercentSetValue(ProgressBar1.Value)

            ElseIf Directory.Exists(sPath) Then

                ' Again an exact match. A folder whose attributes are exactly Hidden, System and
                ' Directory (2 + 4 + 16 = 22) is left untouched with all its contents, but one
                ' with Archive added (54) is deleted.
                If File.GetAttributes(sPath) <> (FileAttributes.Hidden Or _
                    FileAttributes.System Or FileAttributes.Directory) Then

                    ' The folder's own attributes are cleared before its contents are touched, so
                    ' a read-only folder can be removed at the end.
                    File.SetAttributes(sPath, FileAttributes.Normal)

                    ' GetFiles returns only the files directly in this folder. Deeper files are
                    ' handled by the recursive calls below.
                    arDirs = Directory.GetFiles(sPath)
                    For Each s In arDirs
                        File.SetAttributes(s, FileAttributes.Normal)
                        File.Delete(s)

                        sLabelInfoMsg = "Deleting : " & s
                        InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                        If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Deleting : " & s)

                        If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
                        LabelPercentSetValue(ProgressBar1.Value)

                    Next
                    ' Each subfolder is emptied by recursion first. It is then removed here only
                    ' if it still exists and the recursion left no files in it.
                    For Each strSubDir In Directory.GetDirectories(sPath)

                        File.SetAttributes(strSubDir, FileAttributes.Normal)
                        DeleteDirSubDirsAndFiles(strSubDir)

                        If Directory.Exists(strSubDir) Then

                            ' Directory.Delete without the recursive flag requires the folder to
                            ' have no subfolders as well. If one survived the recursion, the call
                            ' throws and the catch below records the failure.
                            If Directory.GetFiles(strSubDir).Length = 0 Then
                                File.SetAttributes(strSubDir, FileAttributes.Normal)
                                Directory.Delete(strSubDir)

                                sLabelInfoMsg = "Deleting : " & strSubDir
                                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                                If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Deleting : " & strSubDir)

                                If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
                                LabelPercentSetValue(ProgressBar1.Value)

                            End If

                        End If

                    Next

                    ' we must check if our delete directory still exists
                    If Directory.Exists(sPath) Then
                        ' The same check is applied to the starting folder itself, after all of
                        ' its subfolders have been processed.
                        If Directory.GetFiles(sPath).Length = 0 Then

                            File.SetAttributes(sPath, FileAttributes.Normal)

                            Directory.Delete(sPath)
                            sLabelInfoMsg = "Deleting : " & sPath
                            InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                            If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Deleting : " & sPath)

                            If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
                            LabelPercentSetValue(ProgressBar1.Value)

                        End If
                    End If

                End If

            End If
        Catch ex As Exception
            ' Any exception ends work at this level, so the remaining files and subfolders of this
            ' folder are kept. The whole backup is then marked FAILED and bBackupError is set.
            sErrorInfo = "Delete File Error! Message=" & ex.Message & _
                "" & " , source=" & _
                ex.Source
            CallErrorReport(sErrorInfo, True)
            arBackupErrors.Add(sErrorInfo & " FUNCTION : DeleteDirSubDirsAndFiles")

            If bENABLE_LOG_FILE = True Then objLog.Write2LogFile(sErrorInfo)
            _BKP_RESULT = BACKUP_RESULT.FAILED
            sLabelInfoMsg = "FAILED - " & sErrorInfo
            InvokeMethod(AddressOf UpdateLabelInfoMsg, True)

            bBackupError = True
        End Try

        ' The returned count is the shared field iFolderFilesCnt as it stands; nothing in this
        ' method changes it.
        Return iFolderFilesCnt

    End Function


    ''' <summary>
    ''' Returns False as soon as one enabled IGNORE_* setting matches a flag present in the
    ''' attribute, and True when none match.
    ''' </summary>
    Public Function IsAcceptedFileAttribute(ByVal attribute As FileAttributes) As Boolean
        Dim bAccepted As Boolean
        Dim sErrorInfo As String
        bAccepted = True
        Try
            ' Comparison binds tighter than And in VB, so each line reads (setting is True) And
            ' (flag is set). For example, Hidden plus Archive (2 + 32) with IGNORE_HIDDEN_FILES on
            ' gives 34 And 2 = 2, so the method returns False.
            If IGNORE_HIDDEN_FILES = True And (attribute And FileAttributes.Hidden) = FileAttributes.Hidden Then Return False
            If IGNORE_SYSTEM_FILES = True And (attribute And FileAttributes.System) = FileAttributes.System Then Return False
            If IGNORE_READ_ONLY_FILES = True And (attribute And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then Return False
            If IGNORE_COMPRESSED_FILES = True And (attribute And FileAttributes.Compressed) = FileAttributes.Compressed Then Return False
            If IGNORE_TEMP_FILES = True And (attribute And FileAttributes.Temporary) = FileAttributes.Temporary Then Return False
        Catch ex As Exception
            sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & _
                                ex.Source
            CallErrorReport(sErrorInfo, True)
            arBackupErrors.Add(ex.Message & " FUNCTION : IsAcceptedFileAttribute")
            ErrorActions(sErrorInfo)
        End Try

        ' bAccepted is never changed from True, so an exception inside the tests also ends with
        ' True after the error is reported.
        Return bAccepted
    End Function


    ''' <summary>
    ''' Shows the log file in a loginfo window. Nothing happens when the file at sLOG_FILE_FULLNAME
    ''' does not exist yet.
    ''' </summary>
    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Dim sErrorInfo As String
        Try
            If File.Exists(sLOG_FILE_FULLNAME) Then
                Dim loginfo_frm As Form
                Dim sFName As String

                ' This name is the key IsLogFormOpened uses to look for a log window that is
                ' already open.
                sFName = GetPathLastDirectoryName(sLOG_FILE_FULLNAME)

                loginfo_frm = Nothing
                ' When such a window exists it is returned through loginfo_frm, restored from
                ' minimized, and brought forward instead of opening a second one.
                If IsLogFormOpened(sFName, loginfo_frm) Then
                    loginfo_frm.Show()
                    loginfo_frm.WindowState = FormWindowState.Normal
                    loginfo_frm.BringToFront()
                Else
                    ' Otherwise a new window is made with the fixed LOG_INFO size and pointed at
                    ' the current log file.
                    Dim loginfo As New loginfo
                    loginfo.Width = LOG_INFO_WIDTH
                    loginfo.Height = LOG_INFO_HEIGHT
                    loginfo.SelectedFile = sLOG_FILE_FULLNAME
                    loginfo.Visible = True
                    loginfo.Show()
                    loginfo.BringToFront()
                    loginfo.Focus()
                End If

            End If
        Catch ex As Exception
            sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & _
                                ex.Source
            CallErrorReport(sErrorInfo, True)
            arBackupErrors.Add(ex.Message & " FUNCTION : btnViewLog_Click")
            ErrorActions(sErrorInfo)
        End Try
    End Sub


    ''' <summary>
    ''' These three handlers give the button its pressed, hover and normal looks. Each event loads a
    ''' new bitmap from the images folder next to the executable, and a missing file makes
    ''' Image.FromFile throw.
    ''' </summary>
    Private Sub btnViewLog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnViewLog.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnViewLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnViewLog_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewLog.MouseHover
        btnViewLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub


    Private Sub btnViewLog_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewLog.MouseLeave
        btnViewLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Thread.Abort raises a ThreadAbortException in trd. When the caller is itself running on trd,
    ''' the code after the call is not reached, and catch blocks that catch Exception still see the
    ''' abort, which the runtime raises again at the end of each one.
    ''' </summary>
    Public Sub AbortAll()
        If Not IsNothing(trd) Then
            trd.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Gives the percent that one progress step is worth, 100 divided by the bar maximum. For a
    ''' maximum of 250 that is 0.4. The VB "/" divides as Double, so a maximum of 0 returns Infinity
    ''' rather than throwing.
    ''' </summary>
    Private Function CalcLabelPercentValue(ByVal iProgressMaxValue As Integer) As Double
        Dim dblVal As Double
        Dim sErrorInfo As String

        Try
            dblVal = 0

            dblVal = 100 / iProgressMaxValue
            Return dblVal
        Catch ex As Exception
            sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & _
                                ex.Source
            CallErrorReport(sErrorInfo, True)
            arBackupErrors.Add(ex.Message & " FUNCTION : CalcLabelPercentValue")
            ErrorActions(sErrorInfo)
        End Try
    End Function

    ''' <summary>
    ''' Converts a step count into label text. For example, 37 steps with a maximum of 250 gives 37
    ''' * 0.4 = 14.8, shown as "15% Complete". Math.Round rounds halves to even, so 12.5 shows as
    ''' 12. A maximum of 0 multiplies by Infinity and yields non-numeric text.
    ''' </summary>
    Public Sub LabelPercentSetValue(ByVal iProgressCurVal As Integer)
        Dim sErrorInfo As String

        Try
            sLabelPercentValue = Math.Round((iProgressCurVal * CalcLabelPercentValue(ProgressBar1.Maximum)), 0) & _
                                    "% Complete"
            InvokeMethod(AddressOf LabelPercentSet, True)

        Catch ex As Exception
            sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & _
                                ex.Source
            CallErrorReport(sErrorInfo, True)
            arBackupErrors.Add(ex.Message & " FUNCTION : LabelPercentSetValue")
            ErrorActions(sErrorInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Takes no arguments, so the text comes from sLabelPercentValue, which LabelPercentSetValue
    ''' fills just before handing this method to InvokeMethod.
    ''' </summary>
    Private Sub LabelPercentSet()
        Try
            lbPercentComplete.Text = sLabelPercentValue
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds one source file or folder to the shared zip1. When bZip2OneFile is False, it also
    ''' configures and saves zip1 as a separate archive for this source. When True, it only adds
    ''' entries and returns a task-based name in sOutputFile; zip1 is not saved by this call.
    ''' </summary>
    Private Sub CreateZipFile(ByVal sSourcePath As String, ByVal sTargetPath As String, _
                        ByRef sOutputFile As String, _
                        Optional ByVal bZip2OneFile As Boolean = False) 'zip all files to a single zip file with .zip extension


        'sOutputFile var is used to transfer the zipped file name=value to the calling function
        Dim sFileInfo As System.IO.FileInfo
        Dim sDirInfo As System.IO.DirectoryInfo
        Dim sBaseFilePath As String
        Dim enc1 As System.Text.Encoding
        Dim sComment As String
        Dim sErrorInfo As String
        Dim sTempFile2Upload As String
        sTempFile2Upload = ""

        Try
            ' A path that is neither an existing file nor an existing folder produces no output
            ' and leaves sOutputFile unchanged.
            If File.Exists(sSourcePath) Then
                sFileInfo = New System.IO.FileInfo(sSourcePath)
                If Me.IsAcceptedFileAttribute(sFileInfo.Attributes) = False Then
                    Exit Sub
                Else
                    ' A file goes on only when IncludesExt returns False for its extension, and
                    ' only then is it checked against the exclusion list.
                    If IncludesExt(sFileInfo.Extension) = False Then
                        ' Exclusion is a case-insensitive test for the whole name between the
                        ' ";" separators of sEXCLUDE_FILES, so "a.txt" is kept when the list
                        ' holds "data.txt".
                        If InStr(";" & sEXCLUDE_FILES.ToUpper & ";", ";" & sFileInfo.Name.ToUpper & ";") <= 0 Then

                            sBaseFilePath = ""

                            ' The per-archive settings are applied only in per-source mode. In
                            ' combined mode, zip1 keeps whatever settings it already carries.
                            If bZip2OneFile = False Then
                                sBaseFilePath = GetPathLastDirectoryName(sSourcePath)

                                'construct the output file
                                sBaseFilePath = CreateOutputFilename(sBACKUP_TO & "\" & sBaseFilePath, sCOMPRESSION_EXT, sLAST_BACKUP_FILE, False, False, "", "", "")

                                enc1 = zip1.ProvisionalAlternateEncoding
                                '' set options to give the best compression ratio   
                                zip1.CompressionLevel = GetCompressionLevel(sCOMPRESSION_LEVEL)

                                zip1.Password = sARCHIVE_PASSWORD

                                sComment = ""
                                zip1.Comment = "Created with ServerBackup " & (String.Format("Version {0}", My.Application.Info.Version.ToString)) & "- www.backupvendor.example"

                                ' With a password set, WinZipAes256 encrypts every entry added
                                ' after this point.
                                zip1.Encryption = EncryptionAlgorithm.WinZipAes256
                                zip1.UseUnicodeAsNecessary = True
                                ' Always writing Zip64 headers lets archives and entries exceed
                                ' the 4 GB limits of the classic zip format.
                                zip1.UseZip64WhenSaving = Zip64Option.Always
                                zip1.TempFileFolder = My.Computer.FileSystem.SpecialDirectories.Temp
                            End If

                            ' Checked after the archive is configured but before the file is
                            ' added, so a cancel here leaves zip1 without this entry.
                            If bCANCEL_ALL_ACTIONS = True Then
                                AbortAll()
                                Exit Sub
                            End If

                            lbInfo.Refresh()

                            sLabelInfoMsg = "Adding file : " & sSourcePath
                            InvokeMethod(AddressOf UpdateLabelInfoMsg, True)

                            If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Adding file : " & sSourcePath)

                            AddHandler zip1.ZipError, AddressOf MyZipError
                            zip1.UpdateFile(sSourcePath)

                            ' The entry count of zip1 so far, which SetProgressBars can use to
                            ' size the bars before saving.
                            _entriesToZip = zip1.EntryFileNames.Count
                            SetProgressBars()
                            LabelPercentSetValue(ProgressBar1.Value)

                            AddHandler zip1.SaveProgress, AddressOf zip1_SaveProgress

                            ' In the file branch, sTempFile2Upload is still empty at this point,
                            ' so this gives an empty name in FTP mode. Per-source mode replaces it
                            ' below.
                            If bUpload2FTP = True Then
                                sOutputFile = sTempFile2Upload
                            Else
                                ' The name is built from the task name, placed in sTargetPath, and
                                ' given the compression extension. Combined mode hands this name
                                ' back to the caller.
                                sOutputFile = CreateOutputFilename(sBACKUP_TO & "\" & sTaskName, _
                                                                    sCOMPRESSION_EXT, sLAST_BACKUP_FILE, False, False, "", "", "")
                                sOutputFile = sTargetPath & "\" & sOutputFile & sCOMPRESSION_EXT

                                'set the proper file name 
                            End If

                            ' Per-source mode overrides that name with one based on this source:
                            ' the temp folder for FTP, otherwise sTargetPath.
                            If bZip2OneFile = False Then
                                If bUpload2FTP = True Then
                                    sOutputFile = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & _
                                    sBaseFilePath & sCOMPRESSION_EXT
                                    lbInfo.Refresh()
                                    sLabelInfoMsg = "Creating temp file : " & sOutputFile
                                    InvokeMethod(AddressOf UpdateLabelInfoMsg, True)

                                    If bENABLE_LOG_FILE = True Then _
                                    objLog.Write2LogFile("Creating temp file : " & sOutputFile)
                                Else
                                    sOutputFile = sTargetPath & "\" & sBaseFilePath & sCOMPRESSION_EXT

                                    lbInfo.Refresh()
                                    sLabelInfoMsg = "Creating file : " & sTargetPath & "\" & sBaseFilePath & sCOMPRESSION_EXT
                                    InvokeMethod(AddressOf UpdateLabelInfoMsg, True)

                                    If bENABLE_LOG_FILE = True Then _
                                    objLog.Write2LogFile("Creating file : " & sTargetPath & "\" & sBaseFilePath & sCOMPRESSION_EXT)
                                End If

                                If bUpload2FTP = True Then
                                Else
                                    ' The record joins the start time, archive path, source path
                                    ' and backup type with the "*@!*", "*INITIAL_DIR*" and
                                    ' "*BACKUP_TYPE*" markers. It is added before saving and only
                                    ' for archives that are not bound for FTP.
                                    arBackupItems.Add(sTaskStartedTime & "*@!*" & sOutputFile & _
                            "*INITIAL_DIR*" & sSourcePath & "*BACKUP_TYPE*" & sBackupType)
                                End If

                                ' Save raises the SaveProgress events handled by
                                ' zip1_SaveProgress, so the bars and labels move during this call.
                                zip1.Save(sOutputFile)

                                ' DeleteShadowedFiles runs only when UpdateWithShadowedFile
                                ' reports True for the saved archive.
                                If UpdateWithShadowedFile(sOutputFile) = True Then
                                    DeleteShadowedFiles()
                                End If

                                ' arZipFileItems keeps each archive path once, even when the same
                                ' name is produced again.
                                If arZipFileItems.Contains(sOutputFile) = False Then
                                    arZipFileItems.Add(sOutputFile)
                                End If

                                sLastBackupFileValue = sOutputFile

                            End If

                        End If
                    End If

                End If

            ElseIf Directory.Exists(sSourcePath) Then
                ' The folder branch uses the same attribute and exclusion rules, but no extension
                ' check.
                sDirInfo = New System.IO.DirectoryInfo(sSourcePath)

                If Me.IsAcceptedFileAttribute(sDirInfo.Attributes) = False Then
                    Exit Sub
                Else

                    ' Same whole-name rule for folders. Folders get no IncludesExt check.
                    If InStr(";" & sEXCLUDE_FILES.ToUpper & ";", ";" & sDirInfo.Name.ToUpper & ";") <= 0 Then

                        If bCANCEL_ALL_ACTIONS = True Then
                            AbortAll()
                            Exit Sub
                        End If

                        sBaseFilePath = ""

                        ' As for files, archive settings are applied only when each source gets
                        ' its own archive.
                        If bZip2OneFile = False Then
                            sBaseFilePath = GetPathLastDirectoryName(sSourcePath)

                            'construct the output file
                            sBaseFilePath = CreateOutputFilename(sBACKUP_TO & "\" & sBaseFilePath, sCOMPRESSION_EXT, sLAST_BACKUP_FILE, False, False, "", "", "")

                            enc1 = zip1.ProvisionalAlternateEncoding
                            zip1.UseUnicodeAsNecessary = True

                            '' set options to give the best compression ratio   
                            zip1.CompressionLevel = GetCompressionLevel(sCOMPRESSION_LEVEL)


                            zip1.Password = sARCHIVE_PASSWORD
                            zip1.Comment = "Created with ServerBackup " & (String.Format("Version {0}", My.Application.Info.Version.ToString)) & "- www.backupvendor.example"

                            zip1.Encryption = EncryptionAlgorithm.WinZipAes256
                            zip1.UseZip64WhenSaving = Zip64Option.Always 'msi dir+subdir+files>2gb(Never); 5.62gb(Always)
                            zip1.TempFileFolder = My.Computer.FileSystem.SpecialDirectories.Temp

                        End If

                        sLabelInfoMsg = "Adding directory : " & sSourcePath
                        InvokeMethod(AddressOf UpdateLabelInfoMsg, True)

                        If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Adding directory : " & sSourcePath)

                        AddHandler zip1.ZipError, AddressOf MyZipError
                        ' UpdateDirectory stores the folder's contents under a top-level folder in
                        ' the archive named after the source's last path segment, replacing
                        ' entries with the same names.
                        zip1.UpdateDirectory(sSourcePath, GetPathLastDirectoryName(sSourcePath))
                        _entriesToZip = zip1.EntryFileNames.Count
                        SetProgressBars()
                        LabelPercentSetValue(ProgressBar1.Value)

                        AddHandler zip1.SaveProgress, AddressOf zip1_SaveProgress

                        If bUpload2FTP = True Then
                            sOutputFile = sTempFile2Upload
                        Else
                            sOutputFile = CreateOutputFilename(sBACKUP_TO & "\" & sTaskName, _
                                                                    sCOMPRESSION_EXT, sLAST_BACKUP_FILE, False, False, "", "", "")
                            sOutputFile = sTargetPath & "\" & sOutputFile & sCOMPRESSION_EXT
                            'set the proper file name 
                        End If

                        If bZip2OneFile = False Then
                            If bUpload2FTP = True Then
                                ' Here the temp name is also kept in sTempFile2Upload, unlike in
                                ' the file branch.
                                sTempFile2Upload = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & sBaseFilePath & sCOMPRESSION_EXT
                                sOutputFile = sTempFile2Upload


                                lbInfo.Refresh()
                                sLabelInfoMsg = "Creating temp file : " & sTempFile2Upload
                                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                                If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Creating temp file : " & sTempFile2Upload)

                                lbInfo.Refresh()
                                sLabelInfoMsg = "Compressing directory : " & sSourcePath
                                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                                lbInfo.Refresh()
                                If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Compressing directory : " & sSourcePath)

                            Else
                                sOutputFile = sTargetPath & "\" & sBaseFilePath & sCOMPRESSION_EXT

                                lbInfo.Refresh()
                                sLabelInfoMsg = "Creating file : " & sTargetPath & "\" & sBaseFilePath & sCOMPRESSION_EXT
                                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                                If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Creating file : " & sTargetPath & "\" & sBaseFilePath & sCOMPRESSION_EXT)

                                lbInfo.Refresh()
                                sLabelInfoMsg = "Compressing directory : " & sSourcePath
                                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                                If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Compressing directory : " & sSourcePath)
                            End If


                            If bUpload2FTP = True Then
                            Else
                                ' Same backup record as in the file branch; FTP-bound archives are
                                ' not listed.
                                arBackupItems.Add(sTaskStartedTime & "*@!*" & sOutputFile & _
                        "*INITIAL_DIR*" & sSourcePath & "*BACKUP_TYPE*" & sBackupType)
                            End If

                            ' The save for this folder's archive; progress events fire during it.
                            zip1.Save(sOutputFile)

                            If UpdateWithShadowedFile(sOutputFile) = True Then
                                DeleteShadowedFiles()
                            End If

                            If arZipFileItems.Contains(sOutputFile) = False Then
                                arZipFileItems.Add(sOutputFile)
                            End If

                            sLastBackupFileValue = sOutputFile

                        End If

                    End If

                End If

            End If 'If File.Exists(sSourcePath) Then


        Catch ex As Exception
            ' When the result is already CANCELED, the exception is swallowed with no report or
            ' log entry. Otherwise the backup is marked FAILED and BackupError is set.
            If bkp_result <> BACKUP_RESULT.CANCELED Then
                sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & _
                                    ex.Source
                CallErrorReport(sErrorInfo, True)

                If bENABLE_LOG_FILE = True Then
                    If Not IsNothing(objLog) Then objLog.Write2LogFile(sErrorInfo)
                End If

                bkp_result = BACKUP_RESULT.FAILED

                BackupError = True

                ' An exception during an active cancel also aborts the worker thread.
                If CANCEL_ALL_ACTIONS Then
                    AbortAll()
                    Exit Sub
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles zip1's save events. Exceptions are swallowed so that a failing UI update cannot stop
    ''' the save.
    ''' </summary>
    Private Sub zip1_SaveProgress(ByVal sender As Object, ByVal e As Ionic.Zip.SaveProgressEventArgs)
        Try

            ' Setting e.Cancel tells Ionic.Zip to stop the save in progress, once _saveCanceled
            ' has been set.
            If _saveCanceled = True Then
                e.Cancel = True
                Exit Sub
            End If
            ' Only three event types are used: after an entry is written, when the save finishes,
            ' and while entry bytes are read.
            Select Case (e.EventType)

                Case ZipProgressEventType.Saving_AfterWriteEntry
                    StepArchiveProgress(e)

                Case ZipProgressEventType.Saving_Completed
                    SaveCompleted()

                Case ZipProgressEventType.Saving_EntryBytesRead
                    StepEntryProgress(e)

                Case Else
                    'do nothing

            End Select

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs in two passes when called off the UI thread. It first calls itself on the UI thread,
    ''' where the Else branch counts the entry and adds its sizes to the totals. It then returns to
    ''' this thread to update ProgressBar1, the percent label and the log.
    ''' </summary>
    Private Sub StepArchiveProgress(ByVal e As Ionic.Zip.SaveProgressEventArgs)
        Dim iProgress2StepPos As Integer
        Try
            If (Me.ProgressBar1.InvokeRequired) Then
                ' Control.Invoke waits until the UI-thread pass finishes, so the byte totals are
                ' updated before the lines below run.
                ProgressBar1.Invoke(New SaveEntryProgress(AddressOf StepArchiveProgress), New Object() {e})

                If ProgressBar1.Value < ProgressBar1.Maximum Then
                End If

                ' Only this pass updates ProgressBar1, so a direct call already on the UI thread
                ' updates the totals and ProgressBar2 but not ProgressBar1.
                ProgressBar1.Minimum = 0

                ' The entry counts are copied into fields because ProgressBar1SetValue takes no
                ' arguments.
                iEntriesTotal = e.EntriesTotal
                iEntriesSaved = e.EntriesSaved

                InvokeMethod(AddressOf ProgressBar1SetValue, True)
                LabelPercentSetValue(e.EntriesSaved)

                ' Logs an entry's name only when it differs from the last one seen, so repeated
                ' events for the same entry add one log line.
                If _currentEntryFilename <> e.CurrentEntry.FileName Then
                    sLabelInfoMsg = "Compressing : " & e.CurrentEntry.FileName
                    InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                    If bENABLE_LOG_FILE = True Then objLog.Write2LogFile("Compressing : " & e.CurrentEntry.FileName)

                End If

                _currentEntryFilename = e.CurrentEntry.FileName

            Else

                ' When ProgressBar2 would need invoking, the step is skipped and its current value
                ' is only read.
                If (Me.ProgressBar2.InvokeRequired) Then
                    iProgress2StepPos = ProgressBar2.Value
                Else
                    If (_saveCanceled = False) Then
                        _nFilesCompleted = _nFilesCompleted + 1
                        'update controls
                        InvokeMethod(AddressOf ProgressBar2PerformStep, True)

                        ' Adds the written entry's compressed and original sizes to the running
                        ' totals for the save.
                        _totalBytesAfterCompress = _totalBytesAfterCompress + _
                                        e.CurrentEntry.CompressedSize
                        _totalBytesBeforeCompress = _totalBytesBeforeCompress + _
                            e.CurrentEntry.UncompressedSize

                        ' show total bytes compressed
                        If _totalBytesAfterCompress < 1024 Then
                            Me.lbExtraInfo.Text = "Total compressed bytes : " & _totalBytesAfterCompress

                        Else
                            ' From 1024 bytes upward, the total is shown in kilobytes with
                            ' thousands separators. For example, 5,000,000 bytes / 1024 = 4882.8
                            ' is shown as "4,883 KB".
                            Me.lbExtraInfo.Text = "Total compressed bytes : " & _
                        Format((_totalBytesAfterCompress / 1024), "#,### KB")
                        End If
                        Me.Update()

                    End If

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resizes ProgressBar1 to the archive's entry total and moves it to the saved count, using the
    ''' fields set by StepArchiveProgress.
    ''' </summary>
    Private Sub ProgressBar1SetValue()
        Try
            ProgressBar1.Minimum = 0
            ' Maximum is set before Value so the new count is checked against the new range. A
            ' Value outside Minimum to Maximum throws ArgumentOutOfRangeException, which the empty
            ' catch swallows.
            ProgressBar1.Maximum = iEntriesTotal
            ProgressBar1.Value = iEntriesSaved

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' PerformStep adds the bar's Step amount and stops at Maximum instead of throwing, so extra
    ''' entries leave ProgressBar2 full.
    ''' </summary>
    Private Sub ProgressBar2PerformStep()

        Try
            ProgressBar2.PerformStep()

        Catch ex As Exception

        End Try
    End Sub

End Class
