' Runs the file-handling and closing stages of a backup run in a user control. Files the zip
' library cannot read are copied from a volume snapshot into a temp folder and later written into
' the archive. Drive roots are expanded into their top-level entries, and files and folders are
' sent to an FTP server with a configurable rule for files that already exist. MyZipError and
' ShadowFile fill the shared arShadowedFiles list; UpdateWithShadowedFile reads it to update and
' save zip1, and DeleteShadowedFiles removes the temp copies. Status text passes through the
' shared sLabelInfoMsg field, and DoEndWorks closes a run, rewriting the task file through
' UpdateTaskFile.
Imports System.Threading
Imports Ionic.Zip
Imports System.Management
Imports System.Text
Imports System.Net
Imports ShadowCopy

Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows the shared sLabelInfoMsg field in lbInfo. Callers set that field first and then pass
    ''' this method to InvokeMethod. Any error while setting the label is ignored.
    ''' </summary>
    Private Sub UpdateLabelInfoMsg()
        Try

            lbInfo.Text = sLabelInfoMsg

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs when zip1 raises ZipError for an entry it cannot read. ShadowFile in backup mode copies
    ''' the file from a snapshot and queues it in arShadowedFiles. The entry is then marked Skip so
    ''' the save goes on without it, and UpdateWithShadowedFile later puts the snapshot copy into
    ''' the archive.
    ''' </summary>
    Private Sub MyZipError(ByVal sender As Object, ByVal e As ZipErrorEventArgs)
        Try

            Dim sFileNewName As String
            sFileNewName = ShadowFile(e.FileName, False)
            ' Skip is set even when ShadowFile failed, because ShadowFile catches its own errors.
            ' In that case the entry stays out of the archive and the failure is recorded in
            ' arBackupErrors.
            e.CurrentEntry.ZipErrorAction = ZipErrorAction.Skip

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies sFile from the snapshot into a fresh temp subfolder. In copy mode it returns the temp
    ''' path. In backup mode it queues "tempPath*@!*folder" in arShadowedFiles and returns an empty
    ''' string. It also returns an empty string on any error, which is added to arBackupErrors and,
    ''' when enabled, written to the log file.
    ''' </summary>
    Private Function ShadowFile(ByVal sFile As String, Optional ByVal bIsCalledFromCopy As Boolean = True) As String
        Try

            Dim vshadow1 As vShadow
            Dim sShadowLocation, sDestinationFile, _FilePathRoot As String
            Dim sDatafilename As String
            Dim sDatafilePath As String

            sDatafilename = IO.Path.GetFileName(sFile)
            sDatafilePath = IO.Path.GetDirectoryName(sFile)
            _FilePathRoot = IO.Path.GetPathRoot(sFile)

            ' The path that StartSnapShot returns, not sFile itself, is the source of the
            ' File.Copy below.
            vshadow1 = New vShadow(sFile)
            sShadowLocation = vshadow1.StartSnapShot
            Dim sTempFolder As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & "QuabeLix32"
            If Not IO.Directory.Exists(sTempFolder) Then IO.Directory.CreateDirectory(sTempFolder)

            ' Each copy gets its own subfolder, so files with the same name from different folders
            ' do not share one temp path.
            Dim sCopyFolder As String = sTempFolder & "\" & Guid.NewGuid().ToString("N")
            IO.Directory.CreateDirectory(sCopyFolder)
            sDestinationFile = sCopyFolder & "\" & sDatafilename
            ' File.Copy is called without overwrite; the new GUID folder means the target does not
            ' exist yet.
            IO.File.Copy(sShadowLocation, sDestinationFile)
            'remove the snapshot in case CopyFile fails to do it's job
            vshadow1.Dispose()

            If IO.File.Exists(sDestinationFile) Then
                ' Clears attributes carried over from the source, such as read-only, on the temp
                ' copy.
                IO.File.SetAttributes(sDestinationFile, IO.FileAttributes.Normal)

            End If

            ' If it's called from the copy method, return the path to the shadowed file in order to copy it in other location.
            ' If its called from backup method, update the archived file with the shadowed file.
            If bIsCalledFromCopy Then
                Return sDestinationFile
            Else
                If IsNothing(arShadowedFiles) Then
                    arShadowedFiles = New ArrayList
                End If

                ' Example: sFile "C:\Data\Docs\a.txt" gives sDatafilePath "C:\Data\Docs" and root
                ' "C:\", so the folder kept is "Data\Docs" and the queued entry is "<temp
                ' copy>*@!*Data\Docs".
                sDatafilePath = sDatafilePath.Replace(_FilePathRoot, "")

                ' Contains compares the whole string, and each copy has its own GUID folder, so a
                ' file shadowed twice gives two entries.
                If Not arShadowedFiles.Contains(sDestinationFile & "*@!*" & sDatafilePath) Then
                    arShadowedFiles.Add(sDestinationFile & "*@!*" & sDatafilePath)
                End If

            End If
        Catch ex As Exception
            Dim sMsg As String = ex.Message
            arBackupErrors.Add("ERROR : message=" & sMsg & " , file=" & sFile & " FUNCTION : ShadowFile")
            If bENABLE_LOG_FILE AndAlso Not IsNothing(objLog) Then objLog.Write2LogFile("ERROR : message=" & sMsg & " , file=" & sFile & " FUNCTION : ShadowFile")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' For each queued "tempPath*@!*folder" entry, updates zip1 so the temp copy sits under that
    ''' folder inside the archive. It then saves zip1 to sUpdateFile and records that path once in
    ''' arZipFileItems. Returns True when nothing is queued or every step succeeds, and False if any
    ''' step throws, in which case the archive may not have been saved.
    ''' </summary>
    Private Function UpdateWithShadowedFile(ByVal sUpdateFile As String) As Boolean
        Dim bResult As Boolean = False
        Try

            If Not IsNothing(arShadowedFiles) Then
                If arShadowedFiles.Count > 0 Then
                    For Each sfilename As String In arShadowedFiles
                        AddHandler zip1.ZipError, AddressOf MyZipError
                        Dim arShadowed() As String = Split(sfilename, "*@!*")
                        sLabelInfoMsg = "Updating Shadowed File : " & IO.Path.GetFileName(arShadowed(0))
                        InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                        If bENABLE_LOG_FILE Then objLog.Write2LogFile("Updating Shadowed File : " & IO.Path.GetFileName(arShadowed(0)))
                        ' DotNetZip's UpdateFile adds the entry, or replaces one with the same
                        ' name, using arShadowed(1) as its folder in the archive.
                        zip1.UpdateFile(arShadowed(0), arShadowed(1))
                    Next
                    zip1.Save(sUpdateFile)

                    If Not arZipFileItems.Contains(sUpdateFile) Then
                        arZipFileItems.Add(sUpdateFile)
                    End If

                End If
            End If
            bResult = True

        Catch ex As Exception

        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Clears attributes on each temp copy listed in arShadowedFiles and deletes it. The first
    ''' failure ends the loop and returns False, so later copies stay on disk. The list itself is
    ''' not cleared here.
    ''' </summary>
    Private Function DeleteShadowedFiles() As Boolean
        Dim bResult As Boolean = False
        Try

            If Not IsNothing(arShadowedFiles) Then
                If arShadowedFiles.Count > 0 Then
                    For Each sfilename As String In arShadowedFiles
                        Dim arShadowed() As String = Split(sfilename, "*@!*")
                        IO.File.SetAttributes(arShadowed(0), IO.FileAttributes.Normal)
                        IO.File.Delete(arShadowed(0))
                    Next
                End If
            End If
            bResult = True

        Catch ex As Exception

        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Expands each drive root such as "D:\" on a fixed drive into its top-level folders and files
    ''' and keeps other paths trimmed. Blank entries and roots of non-fixed drives are dropped.
    ''' Example: {" D:\ ", "E:\x"}, with D: holding folder Work and file a.txt, gives {"D:\Work",
    ''' "D:\a.txt", "E:\x"}. If nothing remains, the input array comes back unchanged, blanks
    ''' included.
    ''' </summary>
    Private Function CheckAndFixDriveNames(ByVal sArrayPaths() As String) As String()
        Try

            Dim sArrayPathsTemp As ArrayList = New ArrayList
            For Each sPath As String In sArrayPaths
                sPath = Trim(sPath)
                If sPath = "" Then Continue For

                If sPath.EndsWith(":\") Then
                    If GetDriveType(sPath, True, True) = IO.DriveType.Fixed Then
                        Dim dirInfoRoot As IO.DirectoryInfo = New IO.DirectoryInfo(sPath)
                        Dim aDir As IO.DirectoryInfo() = dirInfoRoot.GetDirectories()
                        Dim aFile As IO.FileInfo() = dirInfoRoot.GetFiles()

                        For Each dirInfo As IO.DirectoryInfo In aDir
                            ' Only a folder whose attributes equal exactly System, Hidden and
                            ' Directory is skipped; a folder that also carries another flag, such
                            ' as Archive, is kept.
                            If dirInfo.Attributes <> (IO.FileAttributes.System Or IO.FileAttributes.Hidden Or IO.FileAttributes.Directory) Then sArrayPathsTemp.Add(dirInfo.FullName)
                        Next

                        For Each fi As IO.FileInfo In aFile
                            sArrayPathsTemp.Add(fi.FullName)
                        Next
                    End If
                Else
                    sArrayPathsTemp.Add(sPath)
                End If
            Next

            If sArrayPathsTemp.Count > 0 Then
                ' The caller's array is blanked in place before ReDim Preserve builds a new array
                ' for the parameter, so callers must use the returned array and not the one they
                ' passed in.
                Dim j As Integer = 0
                For j = 0 To sArrayPaths.Length - 1
                    sArrayPaths(j) = ""
                Next

                For j = 0 To sArrayPathsTemp.Count - 1
                    ' Each pass grows the new array by one slot; the first pass cuts it down to a
                    ' single slot.
                    ReDim Preserve sArrayPaths(j)
                    sArrayPaths(j) = sArrayPathsTemp(j)
                Next
            End If
        Catch ex As Exception

        End Try

        Return sArrayPaths
    End Function

    ''' <summary>
    ''' Uploads sFile to sFTPServer under sTargetFolder. When bCreateDir is set, it instead creates
    ''' sFile as a directory on the server if it is missing. After an upload, the full URL is
    ''' returned through sFTPSavedFile. Returns True after an upload, a skip or the directory step.
    ''' Any error caught here returns False, marks the run FAILED and reports it; for a task-name
    ''' run it also ends the run through DoEndWorks.
    ''' </summary>
    Private Function Copy2FTP(ByVal sFile As String, _
                            Optional ByVal bCreateDir As Boolean = False, _
                            Optional ByVal sFullTargetFilePath As String = "", _
                            Optional ByRef sFTPSavedFile As String = "" _
                            ) As Boolean

        Dim bResult As Boolean = True
        Try

            ' Target precedence: bCreateDir wins over sFullTargetFilePath, which wins over the
            ' result of GetPathLastDirectoryName.
            Dim sTargetFolder As String = GetPathLastDirectoryName(sFile)
            If sFullTargetFilePath <> "" Then sTargetFolder = sFullTargetFilePath
            If bCreateDir = True Then sTargetFolder = sFile
            Dim iTimeout As Integer
            Dim lReqStreamLenght As Long
            Dim bDirectoryExists As Boolean
            Dim bResultFTP As Boolean
            System.Net.ServicePointManager.Expect100Continue = False
            ' Changes the shared sFTPServer, so every later URL joins server and path with exactly
            ' one slash.
            If Not sFTPServer.EndsWith("/") Then
                sFTPServer = sFTPServer & "/"
            End If
            _clsRequest = WebRequest.Create(sFTPServer & sTargetFolder)
            _clsRequest.ServicePoint.Expect100Continue = False
            iTimeout = _clsRequest.Timeout
            bResultFTP = _clsRequest.UseBinary()
            ' A user name of "anonymous" in any casing is sent with an empty password; other users
            ' send sFTPPassword. These credentials are set only on _clsRequest, which is used for
            ' MKD; the helper requests and the upload pass sFTPUsername and sFTPPassword
            ' themselves.
            If (sFTPUsername.ToUpper = "ANONYMOUS") Then
                _clsRequest.Credentials = New System.Net.NetworkCredential(sFTPUsername, "")
            Else
                _clsRequest.Credentials = New System.Net.NetworkCredential(sFTPUsername, sFTPPassword)
            End If

            lReqStreamLenght = _clsRequest.ContentLength
            ' STOR is set on _clsRequest, but the upload itself is done by
            ' My.Computer.Network.UploadFile below.
            If bCreateDir = False Then
                _clsRequest.Method = "STOR"
                ' Without compression, the rule for an existing file comes from
                ' iREPLACE_EXISTING_FILE_ACTION: 0 replaces only an older server file, 1 uploads
                ' under a new name, 2 skips, 3 overwrites, and any other value uploads with no
                ' delete first. With compression, an existing file is always deleted first.
                If bCOPY_WITH_NO_COMPRESSION Then
                    ' FTPFileExists reports True for any reply except a 550, so an unclear answer
                    ' is handled as an existing file.
                    If FTPFileExists(sFTPServer & sTargetFolder) Then
                        If iREPLACE_EXISTING_FILE_ACTION = 0 Then
                            'Must compare if zipped file
                            ' date is more recent than
                            ' the existing file on the FTP server with the same 
                            ' name. If so, replace it. Otherwise do not backup the 
                            'file.
                            Dim dtLastModifiedDate As Date = FTPFileDate(sFTPServer & sTargetFolder)
                            Dim fiFileItem As IO.FileInfo
                            fiFileItem = New IO.FileInfo(sFile)
                            ' Example: a local write time of 10:05 against a server time of 10:00
                            ' deletes the server file, so the new upload replaces it; an equal or
                            ' later server time skips the file. If the date request fails with a
                            ' WebException, FTPFileDate returns DateTime.MinValue, so the local
                            ' file counts as newer.
                            If fiFileItem.LastWriteTime > dtLastModifiedDate Then
                                FTPDeleteFile(sFTPServer & sTargetFolder)
                            Else
                                'file is not more recent, signal to do not copy the file
                                bResult = True
                                GoTo SkipCopy
                            End If
                        ElseIf iREPLACE_EXISTING_FILE_ACTION = 1 Then
                            'create new file with _FTP_COPY_ appended to the filename
                            Dim sFileExtension As String = IO.Path.GetExtension(sTargetFolder)
                            Dim sTargetFolderExtension As String = sFTPServer & sTargetFolder
                            Dim sFolder As String = IO.Path.GetDirectoryName(sTargetFolder)
                            If sFileExtension <> "" Then sTargetFolderExtension = sTargetFolderExtension.Replace(sFileExtension, "")
                            ' CreateOutputFilename receives the URL without its extension, the
                            ' extension and the server credentials. Its result becomes the new
                            ' file name in the same folder.
                            sTargetFolder = sFolder & "/" & CreateOutputFilename(sTargetFolderExtension, sFileExtension, "", True, True, sFTPServer, sFTPUsername, sFTPPassword)
                        ElseIf iREPLACE_EXISTING_FILE_ACTION = 2 Then
                            'do NOT create new file just skip copying it
                            bResult = True
                            GoTo SkipCopy
                        ElseIf iREPLACE_EXISTING_FILE_ACTION = 3 Then
                            'overwrite file
                            FTPDeleteFile(sFTPServer & sTargetFolder) 'replace the existing file
                        End If
                    End If
                Else
                    ' file not copied compressed
                    If FTPFileExists(sFTPServer & sTargetFolder) Then
                        FTPDeleteFile(sFTPServer & sTargetFolder) 'replace the existing file
                    End If
                End If

                Try
                    ' The timeout is 36,000,000 ms, which is 10 hours. No progress window: the
                    ' upload runs on the backup thread, and the panel shows the progress.
                    My.Computer.Network.UploadFile(sFile, sFTPServer & sTargetFolder, sFTPUsername, sFTPPassword, False, 36000000)
                Catch ex_ftp As Exception
                    ' If the upload fails, CopyUsingExactDataCopyOptions copies the file to the
                    ' temp folder and that copy is uploaded instead; a second failure goes to the
                    ' outer Catch.
                    sFile = CopyUsingExactDataCopyOptions(sFile, My.Computer.FileSystem.SpecialDirectories.Temp & "\" & IO.Path.GetFileName(sFile))
                    My.Computer.Network.UploadFile(sFile, sFTPServer & sTargetFolder, sFTPUsername, sFTPPassword, False, 36000000)
                End Try

                ' Skipped files jump past this line, so sFTPSavedFile keeps its incoming value for
                ' them.
                sFTPSavedFile = sFTPServer & sTargetFolder
                sLabelInfoMsg = "File uploaded to " & FTPServer & " Successfully."
                InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                If bENABLE_LOG_FILE Then objLog.Write2LogFile("File uploaded to " & FTPServer & " Successfully.")
            Else
                ' FTPDirExists returns False only on a 550 reply, so MKD is sent only then; any
                ' other error counts as existing, and nothing is created.
                bDirectoryExists = FTPDirExists(sFTPServer & sTargetFolder)
                If bDirectoryExists = False Then
                    _clsRequest.Method = "MKD"
                    Dim objResp As FtpWebResponse = _clsRequest.GetResponse()
                    objResp.Close()
                    objResp = Nothing
                    ' _clsRequest is dropped after MKD; the next call creates a new one.
                    _clsRequest = Nothing
                    sLabelInfoMsg = "Directory ''" & sTargetFolder & "'' created to " & FTPServer & " Successfully."
                    InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("Directory ''" & sTargetFolder & "'' created to " & FTPServer & " Successfully.")
                End If

            End If

' The label sits at the end of the Try, so GoTo SkipCopy leaves with bResult True and no upload.
SkipCopy:
        Catch ex As Exception
            bResult = False
            bkp_result = BACKUP_RESULT.FAILED
            Dim sErr As String = "ERROR : message=" & ex.Message & " , source=" & ex.Source
            CallErrorReport(sErr, True)

            arBackupErrors.Add(sErr & " FUNCTION : Copy2FTP")
            ' Otherwise the caller sees only the False result and must end the run itself.
            If bBACKUP_UNDER_TASK_NAME = True Then DoEndWorks(sErr)
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Asks the server for the file's timestamp. Success means the file exists, and a WebException
    ''' with a 550 reply means it does not. Any other WebException also counts as existing, and
    ''' exceptions of other types are not caught here.
    ''' </summary>
    Private Function FTPFileExists(ByVal fileUri As String) As Boolean
        Try
            Dim reqFTP As System.Net.FtpWebRequest

            reqFTP = WebRequest.Create(fileUri)
            reqFTP.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)
            ' Asked by its time (MDTM), not its size: a server in ASCII mode refuses SIZE.
            reqFTP.Method = WebRequestMethods.Ftp.GetDateTimestamp
            Dim response As System.Net.FtpWebResponse
            response = reqFTP.GetResponse
            response.Close()
        Catch ex As WebException
            Dim response As FtpWebResponse = ex.Response
            If Not IsNothing(response) AndAlso FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                Return False
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Deletes the file at the full FTP URL sFile. A failure is logged, shown in the label, added
    ''' to arBackupErrors and returns False.
    ''' </summary>
    Private Function FTPDeleteFile(ByVal sFile As String) As Boolean
        Try
            Dim reqFTP As FtpWebRequest
            reqFTP = WebRequest.Create(sFile)
            reqFTP.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)
            reqFTP.Method = WebRequestMethods.Ftp.DeleteFile
            Dim response As FtpWebResponse = reqFTP.GetResponse
            response.Close()
        Catch ex As Exception
            Dim sMsg As String
            sMsg = "Failed to delete existing file from FTP Server. Filename : " & sFile & " - ERROR : " & ex.Message
            arBackupErrors.Add(sMsg)
            If bENABLE_LOG_FILE Then objLog.Write2LogFile(sMsg)

            sLabelInfoMsg = sMsg
            InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Lists sDir on the server. Success, or a WebException without a 550 reply (including one with
    ''' no response at all), counts as existing. Only a 550 reply returns False.
    ''' </summary>
    Private Function FTPDirExists(ByVal sDir As String) As Boolean
        Dim Iresult As Integer

        Try
            Dim reqFTP As FtpWebRequest
            reqFTP = WebRequest.Create(sDir)
            reqFTP.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)
            reqFTP.Method = WebRequestMethods.Ftp.ListDirectory
            Dim response As FtpWebResponse = reqFTP.GetResponse
            Dim responseStream As System.IO.Stream = response.GetResponseStream()

            responseStream.Close()
            response.Close()
            Iresult = 0

        Catch ex As WebException
            Dim listDirectoryResponse As FtpWebResponse = ex.Response
            If IsNothing(listDirectoryResponse) Then Return True
            If listDirectoryResponse.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
                listDirectoryResponse.Close()
                Return False
            Else
                listDirectoryResponse.Close()
                Return True
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns the server's modification time for fileUri. A 550 reply returns DateTime.MinValue.
    ''' Any other WebException returns the unset value from New DateTime, which is also
    ''' DateTime.MinValue.
    ''' </summary>
    Private Function FTPFileDate(ByVal fileUri As String) As DateTime
        Dim fileDate As DateTime = New DateTime

        Try
            Dim reqFTP As FtpWebRequest
            reqFTP = WebRequest.Create(fileUri)
            reqFTP.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)
            reqFTP.Method = WebRequestMethods.Ftp.GetDateTimestamp
            Dim response As FtpWebResponse = reqFTP.GetResponse
            fileDate = response.LastModified
            response.Close()
        Catch ex As WebException
            Dim response As FtpWebResponse = ex.Response
            If Not IsNothing(response) AndAlso FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                Return DateTime.MinValue
            End If
        End Try

        Return fileDate
    End Function

    ''' <summary>
    ''' Rewrites sTaskFilename in UTF-8 from its own lines. Each line containing a known field name
    ''' becomes name=current value, lines are copied up to the first one containing "HISTORY=", and
    ''' the history line is written last. Lines after the history line are dropped. Nothing happens
    ''' if the file is missing, and errors go to arBackupErrors.
    ''' </summary>
    Public Sub UpdateTaskFile(Optional ByVal bUpdateHistory As Boolean = True)
        Try
            Dim aTemp As ArrayList
            Dim sr As System.IO.StreamWriter
            Dim sHistory As String = ""
            Const sKEY As String = "HISTORY="
            If IO.File.Exists(sTaskFilename) Then
                aTemp = CopyFileData(sTaskFilename)
                ' Clears read-only before the file is opened for overwrite, so the StreamWriter
                ' can open it.
                IO.File.SetAttributes(sTaskFilename, IO.FileAttributes.Normal)
                sr = New System.IO.StreamWriter(sTaskFilename, False, System.Text.Encoding.UTF8)
                For Each sTaskText As String In aTemp
                    ' Matching uses InStr, so a line is replaced if the field name appears
                    ' anywhere in it. The checks run in order, each on the text the previous ones
                    ' may already have replaced.
                    If InStr(sTaskText, sLastRunField) > 0 Then sTaskText = sLastRunField & "=" & sLastRunValue
                    If InStr(sTaskText, sEndTimeField) > 0 Then sTaskText = sEndTimeField & "=" & sEndTimeValue
                    If InStr(sTaskText, sResultField) > 0 Then sTaskText = sResultField & "=" & sResultValue
                    If InStr(sTaskText, sNextRunField) > 0 Then sTaskText = sNextRunField & "=" & sNextRunValue
                    If InStr(sTaskText, sGuidField) > 0 Then sTaskText = sGuidField & "=" & sGuid
                    If InStr(sTaskText, sLastBackupFileField) > 0 Then sTaskText = sLastBackupFileField & "=" & sLastBackupFileValue
                    If InStr(sTaskText, "LAST_BACKUP_TYPE") > 0 Then sTaskText = "LAST_BACKUP_TYPE" & "=" & sLastBackupType
                    ' The first-backup value is set to the last backup file when it is blank or
                    ' when the file it names no longer exists.
                    If InStr(sTaskText, sFirstBackupFileField) > 0 Then
                        If Trim(sFirstBackupFile) = "" Then
                            sFirstBackupFile = sLastBackupFileValue
                        Else
                            If Not IO.File.Exists(sFirstBackupFile) Then sFirstBackupFile = sLastBackupFileValue
                        End If
                        sTaskText = sFirstBackupFileField & "=" & sFirstBackupFile
                    End If
                    If InStr(sTaskText, sKEY) > 0 Then
                        sHistory = (sTaskText)
                    End If
                    ' Exits before WriteLine, so the history line is held back and written after
                    ' the loop.
                    If sHistory <> "" Then Exit For 'skip reading the rest of the file
                    sr.WriteLine(sTaskText.ToString)
                Next

                ' Example: the line "HISTORY=a#@$@#" with arBackupItems {"b"} gives
                ' "HISTORY=a#@$@#b#@$@#". If there is no history line, the text starts from
                ' "HISTORY=", and each item ends with the separator.
                If bUpdateHistory = True Then

                    If Trim(sHistory) = "" Then sHistory = sKEY
                    For Each sText As String In arBackupItems
                        sHistory = sHistory & sText & "#@$@#"
                    Next
                End If

                ' When bUpdateHistory is False and the file has no history line, no history line
                ' is written.
                If Trim(sHistory) <> "" Then
                    sr.WriteLine(sHistory)
                End If
                sr.Close()
                sr.Dispose()
                sr = Nothing

            End If

        Catch ex As Exception

            arBackupErrors.Add(ex.Message & " FUNCTION : UpdateTaskFile")
        End Try
    End Sub

    ''' <summary>
    ''' Ends a run. It handles the worker thread by the rules below, writes and closes the log, and
    ''' sets the last run, end time, result and next run values. It then rewrites the task file
    ''' without adding history, removes the task from RunningTasks, and refreshes the list and
    ''' status. A balloon is shown when sErr is not empty, and zip1, trd and arZipFileItems are
    ''' reset. Any error is swallowed.
    ''' </summary>
    Public Sub DoEndWorks(ByVal sErr As String, Optional ByVal bUpdateTaskFile As Boolean = True)
        Try
            ' A stopped run skips thread handling. Otherwise an unstarted thread is left alone, a
            ' suspended one is only dropped, and any other one but the calling thread is aborted.
            If bkp_result <> BACKUP_RESULT.STOPED Then
                If Not IsNothing(trd) Then
                    If (trd.ThreadState And ThreadState.Unstarted) <> 0 Then
                    ElseIf InStr(trd.ThreadState.ToString, ThreadState.Suspended.ToString) > 0 Then
                        trd = Nothing
                    ElseIf trd IsNot Thread.CurrentThread Then
                        ' The backup thread's own errors end here, so it is not aborted: the
                        ' result, next run and log below are still written.
                        trd.Abort()
                        trd = Nothing
                    End If
                Else
                    ' With no worker thread and no cancel, the run is not closed out: the list is
                    ' reloaded and the method returns before the log, the task file and the
                    ' running list are touched.
                    If Not bCanceledPressed Then
                        InvokeMethod(New MethodInvoker(AddressOf ReloadTasksListView), True)
                        Exit Sub
                    End If

                End If
            End If

            If bENABLE_LOG_FILE Then
                If Not IsNothing(objLog) Then
                    objLog.Write2LogFile(_BKP_RESULT.ToString)
                    objLog.Write2LogFile(sErr)
                    objLog.CloseLogFile()
                    objLog.Dispose()
                    objLog = Nothing
                End If
                Me.btnViewLog.Enabled = True
            End If

            Dim dtNextRun As DateTime = Nothing
            ' An unscheduled task gets a single-space next-run value; a scheduled one gets the
            ' value computed by CalculateNextRun.
            If Trim(sScheduled) <> "" Then
                Dim sNextScheduledRun As String = CalculateNextRun(sScheduled, iTaskIndex, sGuid, bRetry, sRetryEvery)
                If sNextScheduledRun = "" Then
                    'error occured
                    sNextRunValue = " "
                Else
                    Try
                        dtNextRun = CDate(sNextScheduledRun)
                    Catch ex As Exception
                        'the date format is different between different regional settings, so must untangle it
                        Dim sSep As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.DateSeparator
                        ' Splits the text on the installed UI culture's date separator, swaps the
                        ' first two parts so "A/B/C" becomes "B/A/C", and parses it again. A
                        ' second failure lands in the outer Catch and ends the method early.
                        Dim aTemp() As String = Split(sNextScheduledRun, sSep)
                        Dim sLastChanceDate As String = aTemp(1) & sSep & aTemp(0) & sSep & aTemp(2)
                        dtNextRun = Convert.ToDateTime(sLastChanceDate)
                    End Try
                    sNextRunValue = dtNextRun.ToString
                End If

                sLastRunValue = sTaskStartedTime
                sEndTimeValue = Now.ToString
                sResultValue = bkp_result.ToString
            Else
                sLastRunValue = sTaskStartedTime
                sEndTimeValue = Now.ToString
                sResultValue = bkp_result.ToString
                sNextRunValue = " "
            End If
            sLabelInfoMsg = bkp_result.ToString
            InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)

            ' False keeps the history line as it is in the file; only the field values are
            ' rewritten.
            If bUpdateTaskFile Then UpdateTaskFile(False)

            RUNNING_TASK_LIST_INDEX = iTaskIndex
            ' Removes this task's sGuid from RunningTasks before the IsBackupRunning check below,
            ' which depends on the remaining count.
            InvokeMethod(New MethodInvoker(AddressOf RemoveRunningTaskFromArray), True)

            Retry = bRetry
            RetryEvery = sRetryEvery
            InvokeMethod(New MethodInvoker(AddressOf ReloadTasksListView), True)
            If sErr <> "" Then
                Dim sBalloonTitle, sBalloonText As String
                sBalloonTitle = GetPathLastDirectoryName(sTaskFilename) & ": " & _BKP_RESULT.ToString
                ' For a canceled run, the balloon text is replaced with a fixed cancel message
                ' naming the task.
                If _BKP_RESULT = BACKUP_RESULT.CANCELED Then
                    sErr = GetPathLastDirectoryName(sTaskFilename) & ": Operation canceled by the user."
                End If
                sBalloonText = sErr
                SetNotifyInfo(sBalloonTitle, sBalloonText)
            End If

            If Not IsNothing(zip1) Then zip1.Dispose() : zip1 = Nothing
            If Not IsNothing(trd) Then trd = Nothing
            ' IsBackupRunning stays True while other tasks remain in RunningTasks.
            If RunningTasks.Count > 0 Then
                IsBackupRunning = True
            Else
                IsBackupRunning = False
            End If
            _CURRENT_BACKUP_STATE = CURRENT_BACKUP_STATE.ENDED
            InvokeMethod(New MethodInvoker(AddressOf SetBackupExecutionStatusBarInfo), True)

            btnStartStop.Enabled = False
            btnCancel.Enabled = False
            System.Windows.Forms.Application.DoEvents()
            Me.Refresh()
            ' Because this is the last step, a Nothing arZipFileItems, whose Clear throws into the
            ' empty Catch, skips no other step. Code that adds to the list later must create it
            ' again.
            arZipFileItems.Clear()
            arZipFileItems = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes the entry equal to sGuid from RunningTasks; errors are ignored.
    ''' </summary>
    Private Sub RemoveRunningTaskFromArray()
        Try
            RunningTasks.Remove(sGuid)
        Catch ex As Exception
        End Try
    End Sub

End Class
