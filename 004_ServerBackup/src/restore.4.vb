' Part of the restore form: the user loads archives into a tree view and starts, suspends or
' resumes a worker thread that restores them, and restored items can be pushed to an FTP server.
' Upload2FTP walks the arFTP2Restore entries, creates each remote parent directory through
' Copy2FTP, then uploads the file itself. Copy2FTP applies the overwrite options through
' FTPFileExists, FTPFileDate and FTPDeleteFile, and deletes the local copy after a successful
' upload. Status text and progress reach the UI through InvokeMethod, so the shared fields
' sLabelInfoMsg and iFolderFilesCnt must be set before each such call. Closing the form cancels a
' running worker and clears the shared lists.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.File
Imports System.IO.Directory
Imports System.IO.FileInfo
Imports System.IO.DriveInfo
Imports System.IO.Path
Imports System.Threading
Imports System.Environment
Imports System.Math
Imports System.Net.WebRequest
Imports System.Drawing.Color
Imports RegIcon.RegistryDefaultIcon
Imports Ionic.Zip
Imports System.Net
Imports System.Net.FtpWebRequest
Imports System.Data.SqlClient
Imports wu.Utility

Partial Public Class restore
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sends an FTP DELE for the full URL in sFile and returns True once the server answers. Any
    ''' error is shown in lbInfo, logged, and gives False. Copy2FTP ignores this result, so a failed
    ''' delete still goes on to the upload.
    ''' </summary>
    Private Function FTPDeleteFile(ByVal sFile As String, ByVal sUser As String, ByVal sPass As String) As Boolean
        Try
            Dim request As FtpWebRequest = WebRequest.Create(sFile)
            request.Credentials = New NetworkCredential(sUser, sPass)
            request.Method = "DELE"

            ' The command is only sent when GetResponse is called; closing the response releases
            ' the connection.
            Dim response As FtpWebResponse = request.GetResponse
            response.Close()

        Catch ex As Exception
            Dim strMsg As String = "Failed to delete existing file from FTP Server. Filename : " & sFile & " - ERROR : " & ex.Message
            lbInfo.Text = strMsg
            objlog.Write2LogFile(strMsg)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Scans the task file sTaskfile and fills the three ByRef arguments from the lines that hold
    ''' FTPServer=, Username= and Password=. A later matching line overwrites an earlier one. A key
    ''' that never appears leaves the caller's value unchanged. A missing or unreadable file is
    ''' ignored.
    ''' </summary>
    Private Sub GetTaskFTPOptions(ByRef sFTPServerName As String, ByRef sFTPUsername As String, ByRef sFTPPassword As String)
        Try
            Dim strLine As String = ""
            Dim objREAD As New StreamReader(sTaskfile)

            ' The line is read before EndOfStream is tested, so an empty file yields Nothing,
            ' which InStr treats as no match.
            Do
                strLine = objREAD.ReadLine
                If InStr(strLine, "FTPServer=", vbBinaryCompare) > 0 Then
                    sFTPServerName = strLine.Replace("FTPServer=", "")
                End If
                If InStr(strLine, "Username=", vbBinaryCompare) > 0 Then
                    sFTPUsername = strLine.Replace("Username=", "")
                End If
                If InStr(strLine, "Password=", vbBinaryCompare) > 0 Then
                    sFTPPassword = strLine.Replace("Password=", "")
                End If
            Loop Until objREAD.EndOfStream = True
            objREAD.Close()
            objREAD.Dispose()
            objREAD = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the list is empty or every final file or directory copy succeeds. It
    ''' returns False if any of those copies fails or an exception escapes. Results of the
    ''' intermediate directory creations are not counted.
    ''' </summary>
    Private Function Upload2FTP() As Boolean
        Dim blnRet As Boolean = True
        Try
            If arFTP2Restore.Count > 0 Then
                Dim strItem As String = ""
                Dim arrItem() As String
                Dim arrSubitem() As String
                Dim strTmp As String
                Dim strCurrentDir As String = ""
                Dim bCheckIfLastIsFile As Boolean
                Dim j As Integer
                Dim strDir As String

                'map the property to the progress bar.
                iFolderFilesCnt = arFTP2Restore.Count
                ' iFolderFilesCnt is set first because SetCopyDirectoryProgressInit reads it as
                ' the progress range.
                InvokeMethod(AddressOf SetCopyDirectoryProgressInit, True)

                For Each s As String In arFTP2Restore ' 0 - catalogue , 1 - item
                    strItem = Trim(s)
                    ' Each entry is "catalogue*@!*item": index 0 is the local root and index 1 is
                    ' the remote relative path with forward slashes.
                    arrItem = Split(strItem, "*@!*")

                    ' Builds the local source path, e.g. "C:\tmp*@!*data/sub/a.txt" gives
                    ' "C:\tmp\data\sub\a.txt".
                    strTmp = arrItem(0) & "\" & arrItem(1)
                    strTmp = strTmp.Replace("/", "\")

                    strCurrentDir = ""
                    arrSubitem = Split(arrItem(1), "/")
                    ' With three or more segments the parents are created one level at a time.
                    ' "data/sub/a.txt" creates "data" and then "data/sub", and skips "a.txt".
                    ' "data/sub/" splits into "data", "sub" and "", and the empty part is skipped.
                    ' Paths of one or two segments create no parents here, so "data/a.txt" needs
                    ' "data" to exist already or to come from an earlier "data/" entry.
                    If arrSubitem.Length > 2 Then
                        bCheckIfLastIsFile = False '  the last is directory, no the last is file
                        If Not arrItem(1).EndsWith("/") Then
                            bCheckIfLastIsFile = True  ' the last is file
                        End If
                        For j = 0 To arrSubitem.Length - 1
                            If bCheckIfLastIsFile Then  ' skip the last item from the string which is supposed to be file
                                If j = arrSubitem.Length - 1 Then
                                    Exit For
                                End If
                            End If
                            strDir = Trim(arrSubitem(j))
                            If strDir <> "" Then
                                If strCurrentDir <> "" Then
                                    strDir = strCurrentDir & strDir
                                End If
                                ' The result is not checked; a missing parent only shows up as a
                                ' failure of the final copy below.
                                Copy2FTP(strDir, True)
                                strCurrentDir = strDir & "/"
                            End If

                        Next
                    Else
                        strCurrentDir = arrItem(1)
                    End If

                    ' A trailing slash marks a directory entry; a file entry passes the local path
                    ' plus the remote relative path as the target name.
                    If arrItem(1).EndsWith("/") Then
                        If Not Copy2FTP(arrItem(1), True) Then blnRet = False
                    Else
                        If Not Copy2FTP(strTmp, False, arrItem(1)) Then blnRet = False
                    End If

                    ' Advances the progress bar once per entry, whether or not its copy succeeded.
                    InvokeMethod(AddressOf ProgressPerformStep, True)
                Next

                InvokeMethod(AddressOf SetProgressMax, True)
                iFolderFilesCnt = 0
                ' The list is cleared so a later call does not upload the same entries again.
                arFTP2Restore.Clear()
            End If
        Catch ex As Exception
            blnRet = False
        End Try
        Return blnRet
    End Function
    ''' <summary>
    ''' Appends to the shared arDirsAndFiles instead of a new list, so a caller that wants a fresh
    ''' result must clear it first. Files are added as plain paths and directories with a trailing
    ''' "/", each directory directly before its contents (depth-first). A path that is a file adds
    ''' just that path. Errors are logged and the list collected so far is returned.
    ''' </summary>
    Private Function GetDirsAndSubdirsFiles(ByVal sourcePath As String) As ArrayList

        Try
            ' Start with the root directory and add all sub directories one by one.
            ' Get the Array of Directories.
            If System.IO.File.Exists(sourcePath) Then
                arDirsAndFiles.Add(sourcePath)
                Return arDirsAndFiles
            End If

            If System.IO.Directory.Exists(sourcePath) Then
                ' This is an equality test, so only a directory whose attributes are exactly
                ' Hidden, System and Directory is skipped; one with any further flag is still
                ' walked.
                If System.IO.File.GetAttributes(sourcePath) = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then
                Else

                    For Each s As String In System.IO.Directory.GetFiles(sourcePath)
                        arDirsAndFiles.Add(s)
                    Next

                    For Each s As String In System.IO.Directory.GetDirectories(sourcePath)
                        arDirsAndFiles.Add(s & "/")
                        ' The recursive call appends to the same shared list and returns it, so
                        ' the reassignment keeps the same object.
                        arDirsAndFiles = GetDirsAndSubdirsFiles(s)
                    Next

                End If
            End If

        Catch e As Exception
            Dim strMsg As String = "ERROR : message=" & e.Message & " , source=" & e.Source
            If Not IsNothing(objlog) Then objlog.Write2LogFile(strMsg)
        End Try
        Return arDirsAndFiles
    End Function

    ''' <summary>
    ''' Has two modes. With bCreateDir, sFile is a remote relative directory, created under
    ''' sFTPServer if FTPDirExists reports it missing. Otherwise sFile is a local file, uploaded
    ''' under sFullTargetFilePath or, if that is empty, under GetPathLastDirectoryName(sFile). A
    ''' skipped file returns True, because bSkipFile is True there. Only an exception gives False.
    ''' sFTPSavedFile receives the full remote URL after an upload.
    ''' </summary>
    Private Function Copy2FTP(ByVal sFile As String, Optional ByVal bCreateDir As Boolean = False, Optional ByVal sFullTargetFilePath As String = "", Optional ByRef sFTPSavedFile As String = "") As Boolean
        Dim blnRet As Boolean = True
        Dim bSkipFile As Boolean

        Try
            Dim strFTPfile As String = GetPathLastDirectoryName(sFile)
            If sFullTargetFilePath <> "" Then
                strFTPfile = sFullTargetFilePath
            End If
            ' Directory mode takes precedence over any target name passed in.
            If bCreateDir = True Then
                strFTPfile = sFile
            End If

            sLabelInfoMsg = "Copying to FTP Server : " & sFTPServer & strFTPfile
            InvokeMethod(AddressOf LabelInfoMsg, True)
            objlog.Write2LogFile("Copying to FTP Server : " & sFTPServer & strFTPfile)
            Net.ServicePointManager.Expect100Continue = False

            If Not sFTPServer.EndsWith("/") Then
                sFTPServer = sFTPServer & "/"
            End If
            _clsRequest = Net.WebRequest.Create(sFTPServer & strFTPfile)
            _clsRequest.ServicePoint.Expect100Continue = False ' Do not send an Expect100Continue header to the server
            Dim curTimeout As Integer = _clsRequest.Timeout
            Dim bCurrentUseBinary As Boolean = _clsRequest.UseBinary

            ' The upper-case comparison makes "anonymous" match in any case, and then an empty
            ' password is sent whatever sPassword holds.
            If sUsername.ToUpper = "ANONYMOUS" Then
                _clsRequest.Credentials = New Net.NetworkCredential(sUsername, "")
            Else
                _clsRequest.Credentials = New Net.NetworkCredential(sUsername, sPassword)
            End If
            Dim iSize As Long = _clsRequest.ContentLength

            If bCreateDir = False Then
                _clsRequest.Method = Net.WebRequestMethods.Ftp.UploadFile
                ' When the remote file exists, the options are tested in this order and the first
                ' one set decides.
                If FTPFileExists(sFTPServer & strFTPfile, sUsername, sPassword) = True Then

                    If bRenameNewFiles Then

                    ElseIf bRestoreOnlyNotExisting Then
                        sLabelInfoMsg = "File " & strFTPfile & "already exists"
                        InvokeMethod(AddressOf LabelInfoMsg, True)
                        objlog.Write2LogFile("File " & strFTPfile & "already exists")

                        bSkipFile = True
                        Return bSkipFile
                    ElseIf bOverwriteIfOlder Then
                        Dim dtLastModified As Date = FTPFileDate(sFTPServer & strFTPfile, sUsername, sPassword) ' returns the Remote Date and Time
                        Dim fileInfo As New System.IO.FileInfo(sFile)
                        ' A local file written later than the remote date replaces the remote one.
                        ' An equal or older local file is skipped and still reported as success.
                        If fileInfo.LastWriteTime > dtLastModified Then
                            FTPDeleteFile(sFTPServer & strFTPfile, sUsername, sPassword)
                        Else
                            bSkipFile = True
                            Return bSkipFile
                        End If
                    ElseIf bOverwriteAlways Then
                        FTPDeleteFile(sFTPServer & strFTPfile, sUsername, sPassword)
                    End If
                End If

                ' Passes showUI False and a 36,000,000 ms connection timeout, which is ten hours.
                My.Computer.Network.UploadFile(sFile, sFTPServer & strFTPfile, sUsername, sPassword, False, 36000000)
                sFTPSavedFile = sFTPServer & strFTPfile
                sLabelInfoMsg = "File uploaded to " & sFTPServer & " Successfully."
                InvokeMethod(AddressOf LabelInfoMsg, True)
                objlog.Write2LogFile("File uploaded to " & sFTPServer & " Successfully.")
                ' The local file is removed only after UploadFile returns; if the upload throws,
                ' the Catch leaves it in place.
                System.IO.File.Delete(sFile)

            Else
                ' If the directory already exists, nothing is sent and the result stays True.
                If Not FTPDirExists(sFTPServer & strFTPfile) Then
                    _clsRequest.Method = Net.WebRequestMethods.Ftp.MakeDirectory
                    Dim response As FtpWebResponse = CType(_clsRequest.GetResponse(), FtpWebResponse)

                    ' FTP servers will return with error 550 if you attempt to create a directory that already exists. We should catch that.
                    response.Close()
                    response = Nothing
                    _clsRequest = Nothing
                    sLabelInfoMsg = "Directory ''" & strFTPfile & "'' created to " & sFTPServer & " Successfully."
                    InvokeMethod(AddressOf LabelInfoMsg, True)

                    objlog.Write2LogFile("Directory ''" & strFTPfile & "'' created to " & sFTPServer & " Successfully.")
                End If
            End If
        Catch yikes As Exception
            ' Any failure in either mode ends here; the message is shown through the shared label
            ' field and then logged.
            blnRet = False
            Dim strMsg As String = "ERROR : message=" & yikes.Message & " , source=" & yikes.Source
            sLabelInfoMsg = strMsg
            InvokeMethod(AddressOf LabelInfoMsg, True)
            objlog.Write2LogFile(strMsg)
        End Try

        Return blnRet

    End Function

    ''' <summary>
    ''' Runs on the UI thread through InvokeMethod and shows whatever sLabelInfoMsg holds at that
    ''' moment, so callers assign the field before invoking.
    ''' </summary>
    Private Sub LabelInfoMsg()
        Try
            lbInfo.Text = sLabelInfoMsg
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Picks an icon for a tree item, adds it to ImageList1 under a key the first time that key is
    ''' seen, and returns the key's index. Items for the same key share one image, e.g. every ".txt"
    ''' file uses key "txt". Any error returns index 0.
    ''' </summary>
    Public Function AddTreeViewImages(ByVal sItem As String) As Integer
        Dim strImageName As String
        Dim shfi As New SHFILEINFO()
        Dim iTmp As IntPtr
        shfi.szDisplayName = New String(ControlChars.NullChar, MAX_PATH)
        shfi.szTypeName = New String(ControlChars.NullChar, 80)
        Dim icoIcon As Icon
        Try
            ' Asks the shell for the path's small icon; the string buffers were sized above so
            ' that SHGetFileInfo has room to fill them.
            iTmp = SHGetFileInfo(sItem, 0, shfi, System.Runtime.InteropServices.Marshal.SizeOf(shfi), SHGFI_Flags.SHGFI_ICON Or SHGFI_Flags.SHGFI_SMALLICON)

            strImageName = ""
            ' Or is not short-circuiting, so FTPIsFile is evaluated even for local directories. A
            ' trailing "/" or a non-file FTP path takes the folder icon.
            If IO.Directory.Exists(sItem) Or sItem.EndsWith("/") Or Not FTPIsFile(sItem) Then
                icoIcon = System.Drawing.Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\Generic-Green.ico")
                strImageName = "Generic-Green.ico"
            ElseIf InStr(sItem.ToUpper, ".SBF", vbBinaryCompare) > 0 Then
                icoIcon = Icon.FromHandle(shfi.hIcon)
                strImageName = "SBFicon"
            Else
                Dim regIcon As New RegIcon.RegistryDefaultIcon
                ' The key is the text after the last dot; with no dot, InStrRev returns 0 and Mid
                ' returns the whole string.
                icoIcon = regIcon.GetIconNew(Mid(sItem, InStrRev(sItem, ".", -1, vbBinaryCompare) + 1))
                strImageName = Mid(sItem, InStrRev(sItem, ".", -1, vbBinaryCompare) + 1)
            End If
            If Not ImageList1.Images.ContainsKey(strImageName) Then
                ImageList1.Images.Add(strImageName, icoIcon)
            End If
            ' The image list keeps its own copy, so the shell's icon handle is freed here.
            DestroyIcon(shfi.hIcon)
            Return ImageList1.Images.IndexOfKey(strImageName)

        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Decrements the open-form counter and stores the size for the next open. It cancels a running
    ''' worker, then clears the shared lists so a reopened form starts empty. Errors are swallowed
    ''' so the close always proceeds.
    ''' </summary>
    Private Sub restore_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            RestoreFormCount -= 1

            RESTORE_WIDTH = Me.Width
            RESTORE_HEIGHT = Me.Height

            If Not IsNothing(trd) Then
                ' Reuses the Cancel button's handler to stop the worker thread.
                btnCancel_Click(sender, e)
            End If

            arItems2Rename.Clear()
            arDirsAndFiles.Clear()
            arFTP2Restore.Clear()
            FadeOut(Me)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Every selected archive is added as a fresh top-level entry after the tree is cleared. Filter
    ''' index 1 preselects the .sbf filter.
    ''' </summary>
    Private Sub btnRestoreCompressedFile_Click(sender As System.Object, e As System.EventArgs) Handles btnRestoreCompressedFile.Click
        Try
            Dim strCompressFile As String
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "ServerBackup files (*.sbf)|*.sbf|ZIP files (*.zip)|*.zip|RAR files (*.rar)|*.rar|GZ files (*.gz)|*.gz|All files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim arrArchives() As String = OpenFileDialog1.FileNames()
                TreeView1.Nodes.Clear()
                For Each strCompressFile In arrArchives
                    PopulateTreeView(strCompressFile, "")
                Next

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRestoreCompressedFile_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnRestoreCompressedFile.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' All the MouseDown, MouseHover and MouseLeave handlers here reload the button bitmap
            ' from the images folder next to the executable on each event.
            btnRestoreCompressedFile.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnRestoreCompressedFile_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreCompressedFile.MouseHover
        btnRestoreCompressedFile.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnRestoreCompressedFile_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreCompressedFile.MouseLeave
        btnRestoreCompressedFile.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' A top-level node, one archive, is just dropped from the tree. A deeper node also has its
    ''' full path recorded in arRemovedItems before it is removed.
    ''' </summary>
    Private Sub RemoveItem()
        Try
            If TreeView1.Nodes.Count <= 0 Then
                Exit Sub
            End If
            Dim treeNode As TreeNode = TreeView1.SelectedNode
            If IsNothing(treeNode) Then
                Exit Sub
            End If
            If treeNode.Level = 0 Then
                TreeView1.Nodes.Remove(treeNode)
            Else
                ' The full path is read while the node is still in the tree.
                arRemovedItems.Add(treeNode.FullPath)
                TreeView1.Nodes.Remove(treeNode)
            End If
        Catch
        End Try
    End Sub


    Private Sub btnRestoreSelected_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnRestoreSelected.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnRestoreSelected.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnRestoreSelected_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreSelected.MouseHover
        btnRestoreSelected.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnRestoreSelected_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreSelected.MouseLeave
        btnRestoreSelected.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnBrowseFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseFolder.Click
        Try
            Dim strTmp As String

            FolderBrowserDialog1.Description = "Select restore destination folder"
            ' The dialog opens at the current destination. A folder on a CD-ROM drive is rejected
            ' and the field is cleared.
            FolderBrowserDialog1.SelectedPath = txtRestoreDir.Text
            If Me.FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                strTmp = Trim(Me.FolderBrowserDialog1.SelectedPath)

                If strTmp <> "" Then
                    If IsSet2Save2CDRomDrive(strTmp) Then
                        txtRestoreDir.Text = ""
                        Exit Sub
                    End If
                    txtRestoreDir.Text = strTmp

                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnBrowseFolder_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnBrowseFolder.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnBrowseFolder.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnBrowseFolder_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.MouseHover
        btnBrowseFolder.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnBrowseFolder_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.MouseLeave
        btnBrowseFolder.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnCleaList_Click(sender As System.Object, e As System.EventArgs) Handles btnCleaList.Click
        ' Only the tree is cleared; arRemovedItems keeps any recorded paths.
        TreeView1.Nodes.Clear()
    End Sub

    Private Sub btnCleaList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnCleaList.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnCleaList.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnCleaList_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCleaList.MouseHover
        btnCleaList.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnCleaList_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCleaList.MouseLeave
        btnCleaList.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' The first click, while trd is Nothing, builds arItems from the top-level nodes and creates
    ''' the thread through InitThread. After that the button caption acts as the state: "Stop"
    ''' suspends, and any other caption starts or resumes.
    ''' </summary>
    Private Sub btnStartStop_Click(sender As System.Object, e As System.EventArgs) Handles btnStartStop.Click
        Try
            If IsNothing(trd) Then
                If TreeView1.Nodes.Count <= 0 Then
                    Exit Sub
                End If

                Dim strFile As String = ""

                Dim tn As TreeNode
                Dim iObjExists As Integer
                Dim iNotExistsCnt As Integer = 0
                arItems = New ArrayList
                arNotFoundFiles = New ArrayList

                For Each tn In TreeView1.Nodes
                    ' A node whose Tag already holds the marker is joined as is. Otherwise Text
                    ' "C:\b\x.sbf" and Tag "D:\out" become "C:\b\x.sbf*INITIAL_DIR*D:\out".
                    If InStr(tn.Tag, "*INITIAL_DIR*", vbBinaryCompare) > 0 Then
                        strFile = tn.Text & tn.Tag
                    Else
                        strFile = tn.Text & "*INITIAL_DIR*" & tn.Tag
                    End If

                    If InStr(strFile.ToUpper, "FTP://", vbBinaryCompare) <= 0 Then
                        iObjExists = -1
                        If System.IO.File.Exists(tn.Text) Then iObjExists = 0
                        If System.IO.Directory.Exists(tn.Text) Then iObjExists = 1

                        If iObjExists = 0 Or iObjExists = 1 Then
                            arItems.Add(strFile)
                        Else
                            iNotExistsCnt += 1
                        End If
                    Else
                        arItems.Add(strFile)
                    End If
                Next

                ' Exactly one missing entry aborts even if others exist. Several missing but not
                ' all ask whether to continue. All missing aborts.
                If iNotExistsCnt > 0 Then
                    If iNotExistsCnt = 1 Then
                        MsgBox("File ''" & strFile & "'' does not exist", MsgBoxStyle.OkOnly, "ServerBackup")
                        Exit Sub
                    ElseIf iNotExistsCnt < TreeView1.Nodes.Count Then
                        If MsgBox(iNotExistsCnt & " files does not exist, continue?", MsgBoxStyle.YesNo, "ServerBackup") = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    Else
                        MsgBox("Files does not exist, cannot extract.", MsgBoxStyle.OkOnly, "ServerBackup")
                        Exit Sub
                    End If
                End If

                InitThread()
            End If

            btnCancel.Enabled = True

            If btnStartStop.Text = "Stop" Then
                trd.Suspend()
                btnStartStop.Text = "Resume"
            Else
                ' ThreadState is a flag set, so the And tests the Unstarted bit: a new thread is
                ' started and a suspended one resumed.
                If trd.ThreadState And Threading.ThreadState.Unstarted Then
                    trd.Start()
                Else
                    trd.Resume()
                End If
                btnStartStop.Text = "Stop"
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnStartStop_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnStartStop.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnStartStop.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnStartStop_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartStop.MouseHover
        btnStartStop.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnStartStop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartStop.MouseLeave
        btnStartStop.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Only updates the status label, writing lbInfo directly, so it must run on the UI thread.
    ''' </summary>
    Private Sub KickoffExtract()
        lbInfo.Text = "Extracting..."

    End Sub

End Class
