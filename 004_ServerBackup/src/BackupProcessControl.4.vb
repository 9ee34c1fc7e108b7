' Tracks which files a backup task has already stored and copies single files under a chosen
' replace rule. The folder scanners fill the shared arDirsAndFiles list. FindNewFilesInDatArchive
' compares that list with the task's record file at DATFilesPaths\GUID, and
' UpdateBackedupDataFileInfo rewrites or extends that record from a finished zip archive. The
' record is made of blocks, each opened by a LAST_BACKUP_TYPE header and closed by
' LAST_BACKUP_END, and the comparison uses these markers to pick the lines it searches. The scan
' and record methods report failures, set _BKP_RESULT to FAILED and set bBackupError, while the
' reset and copy helpers ignore their errors.
Imports ExpTreeLib

Imports System.IO.File
Imports System.Net.Mail
Imports Microsoft.VisualBasic
Imports System.Text
Imports Ionic.Zip
Imports XMLData
Imports System.IO

Imports ListViewEx
Imports ShadowCopy


Imports System.Management
Imports wulib.wushellfolder

#Disable Warning BC42016 ' Conversion from 'String' to 'Integer'.
Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

#Region "VARIABLES"

#Region "PRIVATE"

#End Region

#End Region

#Region "FUNCTIONS"


    ''' <summary>
    ''' Returns paths, with "\" separators, of files not found in the backup record. Returns Nothing
    ''' when there is nothing new or when the record is empty. An exception is passed on to the
    ''' caller.
    ''' </summary>
    Private Function FindNewFilesInDatArchive(ByVal sPaths() As String) As String()


        ' Stays Nothing until a new file is found, then grows one slot per file through ReDim
        ' Preserve.
        Dim sAllFilesToBeBackedup() As String = Nothing

        Try

            Dim arTempDirsAndFiles As ArrayList

            ' arDirsAndFiles is the class-wide list that GetDirsAndSubdirsFilesInfo appends to and
            ' returns. Clearing it first keeps entries from an earlier call out of this
            ' comparison, and because each call returns the same list, reassigning it in the loop
            ' keeps every location, not only the last.
            arDirsAndFiles.Clear()

            'GET ALL DIRECTORIES AND FILES CURRENTLY SELECTED BY USER PER BACKUP LOCATION

            For Each sPath As String In sPaths

                sPath = Trim(sPath)

                ' Blank or whitespace-only locations are skipped, so they never reach
                ' GetAttributes in the scanner.
                If sPath <> "" Then

                    arDirsAndFiles = GetDirsAndSubdirsFilesInfo(sPath)

                End If

            Next


            'COPY SAVED FILE INFO DATA FROM THE .DAT FILE 

            Dim sDatFilePath As String = DATFilesPaths + "\" + sGuid.ToUpper
            ' The record holds the blocks written by UpdateBackedupDataFileInfo: a dashed line, a
            ' LAST_BACKUP_TYPE header, one uppercased line per archive entry, LAST_BACKUP_END and
            ' another dashed line.
            arTempDirsAndFiles = CopyFileData(sDatFilePath)


            'FIND THE NEW FILES AND FOLDERS

            If arTempDirsAndFiles.Count > 0 Then

                Dim iDirsAndFilesCount As Integer = 0

                ' By default the scan runs from index 1, because of the +1 below, to the last
                ' line, so the leading dashed line is skipped.
                Dim iLastBackupStartEntry As Integer = 0
                Dim iLastBackupEndEntry As Integer = arTempDirsAndFiles.Count - 1

                'If last backup was a Differential backup then
                'Start checking if the new data exists starting
                'from the last full backup start entry...
                If sLastBackupType = "Differential" Then

                    For i As Integer = 0 To arTempDirsAndFiles.Count - 1
                        ' The header is written with sLastBackupType as is, not uppercased, so
                        ' this case-sensitive test finds the "Full" header. The +1 in the scan
                        ' below then skips the header line itself.
                        If arTempDirsAndFiles.Item(i).ToString.StartsWith("LAST_BACKUP_TYPE=Full,LAST_RUN=") Then
                            iLastBackupStartEntry = i
                            Exit For
                        End If
                    Next

                    ' IndexOf gives the first LAST_BACKUP_END in the record. If there is none it
                    ' returns -1, the scan loop runs no times, and every file counts as new.
                    iLastBackupEndEntry = arTempDirsAndFiles.IndexOf("LAST_BACKUP_END")

                End If


                For Each sFileOrFolderName As String In arDirsAndFiles

                    Dim existFile As Boolean = False
                    Dim arFiles() As String


                    For i As Integer = iLastBackupStartEntry + 1 To iLastBackupEndEntry

                        ' Stored lines were uppercased when written, and the current entry is
                        ' uppercased below, so the match ignores case.
                        Dim sTempFile As String = arTempDirsAndFiles.Item(i).ToString.ToUpper

                        ' FILTER METHOD 1..(Fast) using endswith..only one if condition..
                        If sTempFile.EndsWith("/") Then
                        Else
                            ' Example: the current entry "C:/DATA/A.TXT*@!*120*@!*T" ends with the
                            ' stored line "DATA/A.TXT*@!*120*@!*T", so it counts as backed up. If
                            ' the size became 121, no stored line would match and the file would
                            ' be returned as new. Stored folder lines ending in "/" are never used
                            ' for matching.
                            If sFileOrFolderName.ToUpper.EndsWith(sTempFile) Then
                                existFile = True
                                Exit For
                            End If
                        End If

                    Next

                    ' Folder entries, which end in "/", are never returned. Only files that
                    ' matched no stored line are returned.
                    If sFileOrFolderName.EndsWith("/") = False And existFile = False Then

                        ReDim Preserve sAllFilesToBeBackedup(iDirsAndFilesCount)

                        ' Splitting on *@!* drops the size and time. Index 0 is the path, which
                        ' gets its "\" separators back.
                        arFiles = Split(sFileOrFolderName, "*@!*")

                        sAllFilesToBeBackedup(iDirsAndFilesCount) = arFiles(0).Replace("/", "\")

                        iDirsAndFilesCount = iDirsAndFilesCount + 1

                    End If

                Next

            End If


        Catch ex As Exception
            ' The error goes on to the run's own Catch, which marks the run FAILED.
            Throw
        End Try

        Return sAllFilesToBeBackedup

    End Function

    ''' <summary>
    ''' Writes one block describing sLastArchive's entries to the record that
    ''' FindNewFilesInDatArchive reads. Errors are reported and flagged, not rethrown.
    ''' </summary>
    Private Sub UpdateBackedupDataFileInfo(ByVal sLastArchive As String)
        Dim objFile As StreamWriter = Nothing
        Dim objZipFile As ZipFile = Nothing
        Try

            Dim iFileNumber As Integer = 0
            Dim sFileLine As String = ""
            Dim iOriginalFileSize As Long = 0
            Dim bIsDirectory As Boolean = False
            Dim sFileOrFolderName As String = ""
            Dim iUncompressedSize As Long = 0
            Dim dateModified As Date

            Dim sDatFilePath As String = DATFilesPaths + "\" + sGuid.ToUpper

            'OPEN THE EXISTING .DAT FILE APPENDING NEWEST DATA

            Dim bAppendData As Boolean = True

            ' A Full run overwrites the record so it holds only this block. Other types append,
            ' which is why the differential search looks back for the Full header.
            If sLastBackupType = "Full" Then
                bAppendData = False
            Else
                bAppendData = True
            End If

            objFile = New StreamWriter(sDatFilePath, bAppendData, System.Text.Encoding.UTF8)

            objFile.WriteLine("----------------------------------------------------------------------------")

            ' This prefix must stay exactly as written, because FindNewFilesInDatArchive finds the
            ' Full block with StartsWith on "LAST_BACKUP_TYPE=Full,LAST_RUN=".
            objFile.WriteLine("LAST_BACKUP_TYPE=" + sLastBackupType + ",LAST_RUN=" + sLastRunValue)

            objZipFile = New ZipFile(sLastArchive)

            iEntriesTotal = objZipFile.Entries.Count

            Dim entry As Ionic.Zip.ZipEntry

            Do While iFileNumber < objZipFile.EntryFileNames.Count


                entry = objZipFile.Entries.ElementAtOrDefault(iFileNumber)

                If entry.IsDirectory = False Then
                    sFileOrFolderName = entry.FileName
                    iUncompressedSize = entry.UncompressedSize
                    dateModified = entry.ModifiedTime
                    ' File lines use the same *@!* separator and field order as the scanner's
                    ' entries: name, size, then time. This lets the EndsWith test in
                    ' FindNewFilesInDatArchive match name, size and time at once.
                    sFileLine = sFileOrFolderName + "*@!*" + iUncompressedSize.ToString + "*@!*" + dateModified.ToString
                Else
                    sFileOrFolderName = entry.FileName
                    ' Folder entries get the bare name only, with no size or time.
                    sFileLine = sFileOrFolderName
                End If

                ' Uppercased here, and FindNewFilesInDatArchive uppercases the current entry too,
                ' so the two sides compare without regard to case.
                objFile.WriteLine(sFileLine.ToUpper)

                iFileNumber = iFileNumber + 1 'Increment file number

                iEntriesSaved = iFileNumber 'progress bar value property

                ' The progress bar and status label are refreshed once per entry through
                ' InvokeMethod.
                InvokeMethod(New MethodInvoker(AddressOf ProgressBar1SetValue), True)

                sLabelInfoMsg = "Updating info file.."

                InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)


            Loop


            objZipFile.Dispose()
            objZipFile = Nothing

            ' This marker closes the block, and FindNewFilesInDatArchive uses it as the end of its
            ' differential search range.
            objFile.WriteLine("LAST_BACKUP_END")

            objFile.WriteLine("----------------------------------------------------------------------------")

            'CLOSE FILE
            objFile.Close()
            objFile = Nothing

        Catch ex As Exception
            ' On failure the streams are released, but the block already written has no
            ' LAST_BACKUP_END line.
            If objZipFile IsNot Nothing Then objZipFile.Dispose()
            If objFile IsNot Nothing Then objFile.Close()

            Dim sErrorMsg As String = "ERROR : message=" + ex.Message + " , source=" + ex.Source

            CallErrorReport(sErrorMsg, True)

            arBackupErrors.Add(sErrorMsg + " FUNCTION : UpdateBackedupDataFileInfo")

            If bENABLE_LOG_FILE = True Then
                objLog.Write2LogFile(sErrorMsg)
            End If

            ' The run is marked FAILED and bBackupError is set. The caller is expected to check
            ' these, since nothing is rethrown.
            _BKP_RESULT = BACKUP_RESULT.FAILED
            sLabelInfoMsg = "FAILED - " + sErrorMsg
            InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)

            bBackupError = True

        End Try

    End Sub

    ' COLLECTS ALL FILES INCLUDING SUB FOLDERS USING A SIMPLE LIST

    Private Function GetDirsAndSubdirsFiles(ByVal sourcePath As String) As ArrayList

        ' Appends plain paths to the shared arDirsAndFiles and returns that same list. Unlike
        ' GetDirsAndSubdirsFilesInfo, it records no size or time, does not skip duplicates, and
        ' keeps "\" separators, with folders marked only by a trailing "/".
        Try

            ' Any existing file is taken as a file, whatever its attributes.
            If System.IO.File.Exists(sourcePath) Then
                arDirsAndFiles.Add(sourcePath)
            ElseIf Directory.Exists(sourcePath) Then

                ' Only a folder whose attributes are exactly Hidden, System and Directory is
                ' skipped. A folder that also has, say, Archive set does not equal this combined
                ' value, so it is walked.
                If System.IO.File.GetAttributes(sourcePath) = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then

                Else
                    'Copy all the files & Replaces any files with the same name
                    For Each sFileName As String In Directory.GetFiles(sourcePath)

                        arDirsAndFiles.Add(sFileName)


                    Next


                    'Copy all the sub-directories by recursively calling this same routine
                    For Each sDirName As String In Directory.GetDirectories(sourcePath)

                        ' The folder line is added before its contents. The recursive call returns
                        ' the same list, so the reassignment loses nothing.
                        arDirsAndFiles.Add(sDirName + "/")

                        arDirsAndFiles = GetDirsAndSubdirsFiles(sDirName)

                    Next

                End If

            End If

        Catch ex As Exception
            ' The error is caught at the level where it happened: that level stops its loops and
            ' returns its partial list, while the calling level goes on with its remaining
            ' subfolders.
            Dim sErrorMsg As String = "ERROR : message=" + ex.Message + " , source=" + ex.Source

            CallErrorReport(sErrorMsg, True)

            arBackupErrors.Add(sErrorMsg + " FUNCTION : GetDirsAndSubdirsFiles")

            If bENABLE_LOG_FILE = True Then
                objLog.Write2LogFile(sErrorMsg)
            End If

            _BKP_RESULT = BACKUP_RESULT.FAILED
            sLabelInfoMsg = "FAILED - " + sErrorMsg
            InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)

            bBackupError = True

        End Try

        Return arDirsAndFiles

    End Function


    ''' <summary>
    ''' Builds comparison entries of the form "path*@!*length*@!*UTC last write" with "/"
    ''' separators, and folder entries of the form "path/". Entries go into the shared list,
    ''' skipping any already present, and the same list is returned.
    ''' </summary>
    Private Function GetDirsAndSubdirsFilesInfo(ByVal sourcePath As String) As ArrayList

        ' GetAttributes runs before the existence checks, so a path that does not exist raises an
        ' error and goes through the Catch as a failed run.
        Try

            '******************************************************************************************************

            Dim sAttr As String = System.IO.File.GetAttributes(sourcePath).ToString

            Dim sEntry As String = ""

            ' Any existing file is included whatever its attributes, so files with extra
            ' attributes such as ReadOnly are still included.
            If System.IO.File.Exists(sourcePath) Then

                Dim fileinfo As New System.IO.FileInfo(sourcePath)

                ' Example: a 120-byte file C:\DATA\A.TXT becomes "C:/DATA/A.TXT*@!*120*@!*T". The
                ' Contains check keeps a file from being listed twice when selected locations
                ' overlap.
                sEntry = sourcePath + "*@!*" + fileinfo.Length.ToString + "*@!*" + fileinfo.LastWriteTimeUtc.ToString

                If arDirsAndFiles.Contains(sEntry.Replace("\", "/")) Then
                Else
                    arDirsAndFiles.Add(sEntry.Replace("\", "/"))
                End If


            ElseIf InStr(sAttr.ToUpper, "Directory".ToUpper) > 0 Then

                ' Same exact-match attribute test as in GetDirsAndSubdirsFiles: only a folder that
                ' is precisely Hidden, System and Directory is skipped.
                If System.IO.File.GetAttributes(sourcePath) = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then

                Else
                    'Copy all the files & Replaces any files with the same name
                    For Each sFileName As String In Directory.GetFiles(sourcePath)

                        Dim fileinfo As New System.IO.FileInfo(sFileName)

                        ' Because size and UTC write time are part of the text, a file whose
                        ' length or time text changed matches no stored line and is treated as
                        ' new.
                        sEntry = sFileName + "*@!*" + fileinfo.Length.ToString + "*@!*" + fileinfo.LastWriteTimeUtc.ToString

                        If arDirsAndFiles.Contains(sEntry.Replace("\", "/")) Then
                        Else
                            arDirsAndFiles.Add(sEntry.Replace("\", "/"))
                        End If

                    Next

                    'Copy all the sub-directories by recursively calling this same routine
                    For Each sDirName As String In Directory.GetDirectories(sourcePath)

                        If arDirsAndFiles.Contains(sDirName.Replace("\", "/") + "/") Then
                        Else
                            arDirsAndFiles.Add(sDirName.Replace("\", "/") + "/")
                        End If

                        ' Recursion fills and returns the same shared list, so the reassignment
                        ' keeps what was gathered so far.
                        arDirsAndFiles = GetDirsAndSubdirsFilesInfo(sDirName)

                    Next

                End If

            End If


        Catch ex As Exception
            ' Nothing is rethrown, so FindNewFilesInDatArchive goes on with a partial list while
            ' bBackupError is set.
            Dim sErrorMsg As String = "ERROR : message=" + ex.Message + " , source=" + ex.Source

            CallErrorReport(sErrorMsg, True)

            arBackupErrors.Add(sErrorMsg + " FUNCTION : GetDirsAndSubdirsFilesInfo")

            If bENABLE_LOG_FILE = True Then
                objLog.Write2LogFile(sErrorMsg)
            End If

            _BKP_RESULT = BACKUP_RESULT.FAILED
            sLabelInfoMsg = "FAILED - " + sErrorMsg
            InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)

            bBackupError = True

        End Try

        Return arDirsAndFiles

    End Function

    Private Sub ClearTaskWatchScreenData()

        Try

            ' Clears the watcher list on Form1. Any exception is ignored.
            My.Forms.Form1.lvWatcher.Items.Clear()

        Catch ex As Exception


        End Try

    End Sub

    'REMOVE/RESET THE SAVED BACKUP INFO TO RESTART THE BACKUP FROM SCRATCH
    Private Sub ResetXMLData()

        ' Acts only when the task's GUID.xml file exists. It resets the data under the given node
        ' path and then clears the watcher list through InvokeMethod. All exceptions are ignored.
        Try

            Dim sFileName As String = XMLDirPath + "\" + sGuid.ToUpper + ".xml"

            If System.IO.File.Exists(sFileName) Then

                Dim xmlmanager As New XMLData.XMLData(XMLDirPath)

                xmlmanager.ResetXMLData(sFileName, "QuabeLix32-ServerBackup/File/Guid/LastBackupDate/BackupFileNames/Data")

                InvokeMethod(New MethodInvoker(AddressOf ClearTaskWatchScreenData), True)
            End If

        Catch ex As Exception


        End Try


    End Sub

    ''' --- COPIES A FILE USING THE SELECTED DATA COPY OPTIONS

    Private Function CopyUsingExactDataCopyOptions(ByVal sSourceFile As String, ByVal sTargetFile As String) As String

        ' Returns the source path that was actually read: the original, or the path ShadowFile
        ' returned. iREPLACE_EXISTING_FILE_ACTION selects the mode: 0 copies only if the source is
        ' newer, 1 copies under the name RenameNewFile returns, 2 skips, and 3 always replaces.
        ' Any error ends the method quietly and returns the current sSourceFile.
        Try


            Dim sourcefile_fi As New System.IO.FileInfo(sSourceFile)
            Dim targetfile_fi As System.IO.FileInfo

            If iREPLACE_EXISTING_FILE_ACTION = 0 Then

                targetfile_fi = (New System.IO.FileInfo(sTargetFile))
                ' FileInfo for a missing target reports the earliest file time, so any source
                ' counts as newer and mode 0 copies it.
                If sourcefile_fi.LastWriteTimeUtc > targetfile_fi.LastWriteTimeUtc Then

                    If System.IO.File.Exists(sTargetFile) Then
                        ' Attributes are reset to Normal first, so a read-only target can still be
                        ' deleted.
                        System.IO.File.SetAttributes(sTargetFile, FileAttributes.Normal)
                        System.IO.File.Delete(sTargetFile)
                    End If

                    If bENABLE_LOG_FILE = True Then
                        objLog.Write2LogFile("Copying file : " + sTargetFile)
                    End If

                    sLabelInfoMsg = "Copying file : " + sourcefile_fi.Name
                    InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)

                    '--- copies and checks for file being locked

                    Try
                        System.IO.File.Copy(sSourceFile, sTargetFile, True)
                    Catch ex As Exception
                        ' If the direct copy throws, for example because the file is locked,
                        ' ShadowFile supplies another source path and the copy is retried from
                        ' there. That path is what the method returns. If the retry also fails,
                        ' the outer Catch ends the method.
                        sSourceFile = ShadowFile(sSourceFile, True)
                        System.IO.File.Copy(sSourceFile, sTargetFile, True)
                    End Try

                    ' The byte counter grows by the original source's length even when the shadow
                    ' path was used.
                    iBytesTransfered = iBytesTransfered + sourcefile_fi.Length

                    If iBytesTransfered < 1024 Then
                        lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                    Else
                        ' Example: a running total of 5,000,000 bytes gives 4882.8, which shows as
                        ' "4,883 KB". Totals under 1024 show as raw bytes.
                        lbExtraInfo.Text = "Bytes transfered : " + Format((iBytesTransfered / 1024), "#,### KB")
                    End If

                End If

            ElseIf iREPLACE_EXISTING_FILE_ACTION = 1 Then

                ' Mode 1 does no date test and no delete. It simply copies to whatever name
                ' RenameNewFile returns.
                sTargetFile = RenameNewFile(sTargetFile)

                If bENABLE_LOG_FILE = True Then
                    objLog.Write2LogFile("Copying file : " + sTargetFile)
                End If

                sLabelInfoMsg = "Copying file : " + sourcefile_fi.Name
                InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                Try
                    System.IO.File.Copy(sSourceFile, sTargetFile, True)
                Catch ex As Exception
                    sSourceFile = ShadowFile(sSourceFile, True)
                    System.IO.File.Copy(sSourceFile, sTargetFile, True)
                End Try

                iBytesTransfered = iBytesTransfered + sourcefile_fi.Length

                If iBytesTransfered < 1024 Then
                    lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                Else
                    lbExtraInfo.Text = "Bytes transfered : " + Format((iBytesTransfered / 1024), "#,### KB")
                End If

            ElseIf iREPLACE_EXISTING_FILE_ACTION = 2 Then
                'SKIP COPYING


            ElseIf iREPLACE_EXISTING_FILE_ACTION = 3 Then

                ' Mode 3 replaces the target whatever the file times are.
                If System.IO.File.Exists(sTargetFile) Then
                    System.IO.File.SetAttributes(sTargetFile, FileAttributes.Normal)
                    System.IO.File.Delete(sTargetFile)
                End If

                If bENABLE_LOG_FILE = True Then
                    objLog.Write2LogFile("Copying file : " + sTargetFile)
                End If

                sLabelInfoMsg = "Copying file : " + sourcefile_fi.Name
                InvokeMethod(New MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                Try
                    System.IO.File.Copy(sSourceFile, sTargetFile, True)
                Catch ex As Exception
                    sSourceFile = ShadowFile(sSourceFile, True)
                    System.IO.File.Copy(sSourceFile, sTargetFile, True)
                End Try

                iBytesTransfered = iBytesTransfered + sourcefile_fi.Length

                If iBytesTransfered < 1024 Then
                    lbExtraInfo.Text = "Bytes transfered : " + CStr(iBytesTransfered)
                Else
                    lbExtraInfo.Text = "Bytes transfered : " + Format((iBytesTransfered / 1024), "#,### KB")
                End If


            End If


        Catch ex As Exception

        End Try

        Return sSourceFile

    End Function


#End Region


End Class
