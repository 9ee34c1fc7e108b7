' Lists restore sources in TreeView1 and copies files from FTP servers to local folders. Dropped
' backup files go through PopulateTreeView, which opens SBF and ZIP paths as zip archives and
' nests their entries by path through AddTreeNode and FindNodeForTag, while other files become a
' single Copy node. Local folders and FTP folders are mirrored into tree nodes by recursive walks.
' FTP paths are downloaded by DownloadFTPSingleFile and DownloadFTPDirSubDirs, which check the
' rename and overwrite flags before each copy and use the shared sUsername and sPassword. DragOver
' must fill objDragDropData before DragDrop reads it.
Imports System.IO

Partial Public Class restore
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs repeatedly while files are dragged over the tree and keeps the FileDrop payload in
    ''' objDragDropData, because DragDrop reads that field rather than its own event data. When the
    ''' drag holds no file list, GetData gives Nothing and a later drop adds nothing.
    ''' </summary>
    Private Sub TreeView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver
        Try
            objDragDropData = e.Data.GetData(DataFormats.FileDrop)

            My.Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reacts only to file-list drags. Bit 8 of KeyState is the Ctrl key, so Ctrl shows the Copy
    ''' cursor and a plain drag shows Move. For other data, Effect is left unchanged.
    ''' </summary>
    Private Sub TreeView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        Try
            If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
                If (e.KeyState And 8) = 8 Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.Move
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Trims each dropped path and skips it unless it is an existing file whose extension, compared
    ''' case-insensitively, is SBF, ZIP, RAR or GZ. The rest go to PopulateTreeView with no backup
    ''' type. An exception on one path ends the loop silently, so later paths are not added.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        Try
            Dim itm As String
            Dim Finfo As FileInfo


            If Not IsNothing(objDragDropData) Then
                ' objDragDropData is held as Object, so it is cast to Array to read its length.
                ' The For Each below then walks it late-bound, taking each element as a String.
                If CType(objDragDropData, Array).Length > 0 Then
                    For Each itm In objDragDropData
                        itm = Trim(itm)
                        If File.Exists(itm) Then
                            Finfo = New FileInfo(itm)
                            If (Finfo.Extension.ToUpper = ".SBF") Or (Finfo.Extension.ToUpper = ".ZIP") Or (Finfo.Extension.ToUpper = ".RAR") Or (Finfo.Extension.ToUpper = ".GZ") Then
                                ' A path that carries the marker keeps, as sInitialDir, the text
                                ' between the first marker and the next one or the end, so
                                ' "a.zip*INITIAL_DIR*R" gives "R". Otherwise sInitialDir is
                                ' cleared so that an earlier drop's folder does not carry over.
                                If InStr(itm, "*INITIAL_DIR*") > 0 Then
                                    sInitialDir = Split(itm, "*INITIAL_DIR*")(1)
                                Else
                                    sInitialDir = ""
                                End If

                                PopulateTreeView(itm)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Lists a file that is not read as an archive as one top-level node, keyed and labelled with
    ''' its full path and tagged "*BACKUP_TYPE*Copy". txtRestoreDir is cleared only when sInitialDir
    ''' is blank; otherwise its text is left as it was.
    ''' </summary>
    Public Sub PopulateTreeViewOtherFileTypes(ByVal sFile As String)
        Try
            Dim nodeA As TreeNode

            nodeA = TreeView1.Nodes.Add(sFile, sFile)
            nodeA.Tag = "*BACKUP_TYPE*Copy"

            If Trim(sInitialDir) <> "" Then

            Else
                txtRestoreDir.Text = ""
            End If

        Catch ex As Exception
            ' The error is shown to the user and not rethrown, so the caller's loop goes on with
            ' the next dropped file.
            MessageBox.Show("Exception: " + ex.ToString(), "Exception during reading file", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            If zip IsNot Nothing Then
                zip.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Chooses how to list sFile. With sBackupType empty or "Copy", anything but an SBF or ZIP
    ''' extension becomes a Copy node and the method returns; "Compression" skips that test.
    ''' </summary>
    Public Sub PopulateTreeView(ByVal sFile As String, Optional ByVal sBackupType As String = "")
        Try
            If sBackupType <> "" And sBackupType = "Copy" Then
                ' Files that are not zip archives, RAR and GZ included, are listed as a single
                ' Copy node and are never opened.
                If Not Path.GetExtension(sFile).ToUpper = ".SBF" And Not Path.GetExtension(sFile).ToUpper = ".ZIP" Then
                    PopulateTreeViewOtherFileTypes(sFile)
                    Return
                End If
            ElseIf sBackupType = "" Then
                If Not Path.GetExtension(sFile).ToUpper = ".SBF" And Not Path.GetExtension(sFile).ToUpper = ".ZIP" Then
                    PopulateTreeViewOtherFileTypes(sFile)
                    Return
                End If
            End If
            If InStr(sFile.ToUpper, "FTP://") > 0 Then
                If sBackupType = "Copy" Then
                    PopulateTreeViewOtherFileTypes(sFile)
                End If
                Return
            End If
            ' This test holds for every string value, so any local path that reaches it is read as
            ' an archive whatever sBackupType says.
            If sBackupType <> "" Or sBackupType = "" Or sBackupType = "Compression" Then
                ' Read throws for a file that is not a valid zip, and the Catch reports it in a
                ' message box. Because the read comes first, no root node is added in that case.
                zip = Ionic.Zip.ZipFile.Read(sFile)
                Dim nodeA As TreeNode
                Dim ze As Ionic.Zip.ZipEntry

                nodeA = TreeView1.Nodes.Add(sFile, sFile)
                nodeA.Tag = "*BACKUP_TYPE*Compression"
                Dim node As TreeNode = nodeA

                If Trim(sInitialDir) <> "" Then
                Else
                    txtRestoreDir.Text = ""
                End If
                ' A configured FTP server is copied into the FTP restore field; an empty value
                ' leaves that field as it was.
                If sFTPServer <> "" Then
                    txtRestore2FTP.Text = sFTPServer
                End If
                ' Each entry name, folder entries included, is merged into the tree under the
                ' root. AddTreeNode creates any missing folder nodes, so the order of entries in
                ' the archive does not matter.
                For Each ze In zip
                    AddTreeNode(nodeA, ze.FileName)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Exception: " + ex.ToString(), "Exception during zip processing", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The archive is disposed once its entry names are listed, so the zip field no longer
            ' holds an open file after this method.
            If zip IsNot Nothing Then
                zip.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the node for a zip entry name, creating it and any missing folder nodes under
    ''' parentNode. A trailing "/" on a folder entry is dropped so that folders and file prefixes
    ''' share one tag form. For "docs/a/b.txt", GetDirectoryName gives "docs\a", which is turned
    ''' back into "docs/a" and recursed down to "docs" and then to an empty parent. Nodes "docs",
    ''' "docs/a" and "docs/a/b.txt" are added in that order, each with Text set to its last segment
    ''' and Tag set to the full entry path.
    ''' </summary>
    Private Function AddTreeNode(ByRef parentNode As TreeNode, ByVal name As String) As TreeNode
        Dim found As TreeNode = Nothing
        Try

            If name.EndsWith("/") Then
                name = name.Substring(0, name.Length - 1)
            End If
            ' An existing node with this exact tag is reused, so a folder seen both as its own
            ' entry and as a prefix of file entries appears only once.
            found = FindNodeForTag(name, parentNode.Nodes)
            If found IsNot Nothing Then
                Return found
            End If
            Dim parentDirectory As String = System.IO.Path.GetDirectoryName(name)
            Dim targetNodes As TreeNodeCollection
            If parentDirectory = "" Then
                targetNodes = parentNode.Nodes
            Else
                ' Path.GetDirectoryName returns backslashes while tags keep the zip's forward
                ' slashes, so the parent name is converted back before the recursive lookup. If
                ' that recursion returns Nothing, reading .Nodes throws and the Catch makes this
                ' call return Nothing as well.
                targetNodes = AddTreeNode(parentNode, parentDirectory.Replace("\", "/")).Nodes
            End If
            found = New TreeNode()
            found.Text = System.IO.Path.GetFileName(name)
            found.Tag = name
            targetNodes.Add(found)
        Catch ex As Exception
        End Try

        Return found
    End Function

    ''' <summary>
    ''' Searches only along the branch whose tag, followed by "/", is a prefix of name, going one
    ''' level deeper per path segment. For "docs/a/b.txt", a node tagged "docs" leads into its
    ''' children, where "docs/a" leads further. Once a prefix branch is entered, its result is
    ''' returned even when it is Nothing, so siblings after it are not checked.
    ''' </summary>
    Private Function FindNodeForTag(ByVal name As String, ByRef nodes As TreeNodeCollection) As TreeNode
        Try
            For Each node As TreeNode In nodes
                ' Tags are compared late-bound as strings. The archive's root node is never among
                ' the nodes compared, because AddTreeNode passes the root's child collection.
                If name = node.Tag Then
                    Return node
                ElseIf name.StartsWith(node.Tag + "/") Then
                    Return FindNodeForTag(name, node.Nodes)
                End If
            Next
        Catch ex As Exception
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' node is ByRef. Each subdirectory is recursed into with its own node, so its siblings stay
    ''' under node; node is reset to parentnode when a directory has no subdirectories. The return
    ''' value is that current node.
    ''' </summary>
    Function PopulateTreeViewDir(ByVal sDir As String, ByRef node As TreeNode, ByVal parentnode As TreeNode) As TreeNode
        Dim sDirError As String
        Dim nodesub As TreeNode
        Dim file As String
        Dim fileInfo As System.IO.FileInfo
        Dim dir As String
        Try

            'first add the files in the root dir
            If Directory.Exists(sDir) Then

                ' Files are added before subfolders, so each folder node lists its files first.
                ' Every file node is keyed and tagged with its full path and shows only the file
                ' name.
                For Each file In Directory.GetFiles(sDir)
                    fileInfo = New System.IO.FileInfo(file)
                    nodesub = node.Nodes.Add(file, Path.GetFileName(file))
                    nodesub.Tag = file
                Next

                ' Each subfolder gets a node tagged with its full path and is walked recursively
                ' with that node; the recursive call's return value is not used here.
                For Each dir In Directory.GetDirectories(sDir)
                    nodesub = node.Nodes.Add(dir, GetPathLastDirectoryName(dir))
                    nodesub.Tag = dir
                    PopulateTreeViewDir(dir, nodesub, parentnode)
                Next
                Dim subdirs As String()
                subdirs = System.IO.Directory.GetDirectories(sDir)
                If subdirs.Length > 0 Then
                Else
                    node = parentnode
                End If
            End If
        Catch ex As Exception
            ' A failure such as a denied folder ends this level's walk. The message is kept only
            ' in a local, and the current node is still returned.
            sDirError = "ERROR: message=" & ex.Message & " , source=" & ex.Source
        End Try
        Return node
    End Function

    ''' <summary>
    ''' Mirrors an FTP folder into child nodes of node and recurses into each entry that FTPIsFile
    ''' does not report as a file. Each name from the name-only listing serves as both key and tag,
    ''' and its full URI is the folder URI plus that name. The return value is always 0, so results
    ''' appear only in the tree.
    ''' </summary>
    Function PopulateTreeViewFTPDir(ByVal sFTPDir As String, ByRef node As TreeNode, ByVal parentnode As TreeNode) As Long

        Try
            If FTPDirExists(sFTPDir) Then
                Dim request As System.Net.FtpWebRequest = System.Net.WebRequest.Create(sFTPDir)


                request.Credentials = New System.Net.NetworkCredential(sUsername, sPassword)
                request.Method = System.Net.WebRequestMethods.Ftp.ListDirectory
                Dim streamReader = New System.IO.StreamReader(request.GetResponse().GetResponseStream())
                Dim sDirList As String
                Dim bIsFile As Boolean
                Dim nodeA As TreeNode
                sDirList = streamReader.ReadLine()
                While sDirList IsNot Nothing
                    Console.WriteLine(sDirList)
                    If Not sFTPDir.EndsWith("/") Then
                        sFTPDir = sFTPDir & "/"
                    End If
                    ' One MDTM request per entry decides whether to recurse.
                    bIsFile = FTPIsFile(sFTPDir & sDirList)

                    nodeA = node.Nodes.Add(sDirList, GetPathLastDirectoryName(sDirList))
                    nodeA.Tag = sDirList
                    If bIsFile = False Then
                        PopulateTreeViewFTPDir(sFTPDir & sDirList, nodeA, parentnode)
                    End If
                    sDirList = streamReader.ReadLine()

                    ' After the last entry ReadLine gives Nothing, and node, passed ByRef, is set
                    ' back to parentnode for the caller. A blank line from the server resets it as
                    ' well.
                    If sDirList = "" Or IsNothing(sDirList) Then node = parentnode

                End While
                ' The listing is closed only on the normal path; an exception inside the loop is
                ' caught below and ends the walk of this folder.
                streamReader.Close()
                streamReader = Nothing
                request = Nothing


            End If
        Catch ex As Exception
            Dim sDirError As String = "ERROR: message=" & ex.Message & " , source=" & ex.Source
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' Sends one MDTM request per call with the shared sUsername and sPassword. Callers use the
    ''' answer to choose between downloading an entry and recursing into it.
    ''' </summary>
    Private Function FTPIsFile(ByVal fileUri As String) As Boolean
        Try
            If InStr(fileUri.ToUpper, "FTP://") > 0 Then
                Try
                    Dim requestFileDateTime As System.Net.FtpWebRequest = DirectCast(System.Net.WebRequest.Create(fileUri), System.Net.FtpWebRequest)
                    requestFileDateTime.Credentials = New System.Net.NetworkCredential(sUsername, sPassword)
                    ' Asked by its time (MDTM), not its size: a server in ASCII mode refuses SIZE.
                    requestFileDateTime.Method = System.Net.WebRequestMethods.Ftp.GetDateTimestamp
                    Dim response As System.Net.FtpWebResponse = requestFileDateTime.GetResponse()
                    response.Close()
                Catch webEx As System.Net.WebException
                    ' When the WebException carries no response, as on a connection failure,
                    ' reading StatusCode throws and the outer Catch lets the method return True.
                    Dim response As System.Net.FtpWebResponse = DirectCast(webEx.Response, System.Net.FtpWebResponse)
                    ' Only a 550 reply makes this False. Non-FTP URIs, a successful reply and any
                    ' other error all count as a file. Directories are told apart by this 550
                    ' reply to the MDTM request.
                    If System.Net.FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                        Return False
                    End If
                End Try
            End If
        Catch ex As Exception

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Adds one to the shared iFolderFilesCnt for each line of a single folder listing, files and
    ''' subfolders alike, without recursing. The counter is not reset here, so repeated calls keep a
    ''' running total, which is also the return value. A failed listing returns the total reached so
    ''' far, and each entry still costs one MDTM request.
    ''' </summary>
    Private Function CalcFTPFiles2Copy(ByVal sFile As String) As Long
        Dim sDirList As String
        Try
            Dim request As System.Net.FtpWebRequest = System.Net.WebRequest.Create(sFile)

            request.Credentials = New System.Net.NetworkCredential(sUsername, sPassword)
            request.Method = System.Net.WebRequestMethods.Ftp.ListDirectory

            Dim streamReader = New System.IO.StreamReader(request.GetResponse().GetResponseStream())
            Dim bisFile As Boolean
            sDirList = streamReader.ReadLine()
            While sDirList IsNot Nothing
                Console.WriteLine(sDirList)
                If Not sFile.EndsWith("/") Then
                    sFile = sFile & "/"
                End If
                iFolderFilesCnt = iFolderFilesCnt + 1 'add one file to count
                bisFile = FTPIsFile(sFile & sDirList)
                sDirList = streamReader.ReadLine()
            End While
            streamReader.Close()
            streamReader = Nothing
            request = Nothing

        Catch ex As Exception

        End Try
        Return iFolderFilesCnt
    End Function
    ''' <summary>
    ''' Walks one FTP folder listing: it copies files to destPath under the rename and overwrite
    ''' flags, creates local folders, advances progress per entry and recurses into folders. It
    ''' returns "" when done or when a file is skipped by policy, and otherwise returns the error
    ''' text, which is also logged. A policy skip returns at once, so the rest of the listing is not
    ''' processed.
    ''' </summary>
    Private Function DownloadFTPDirSubDirs(ByVal sourcePath As String, ByVal destPath As String) As String
        Dim sErrorMsg As String = ""
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            Dim request As System.Net.FtpWebRequest = System.Net.WebRequest.Create(sourcePath)


            request.Credentials = New System.Net.NetworkCredential(sUsername, sPassword)
            request.Method = System.Net.WebRequestMethods.Ftp.ListDirectory
            streamReader = New System.IO.StreamReader(request.GetResponse().GetResponseStream())
            Dim sFilesList As String
            Dim bIsFile As Boolean
            Dim bIsDir As Boolean

            sFilesList = streamReader.ReadLine()
            While sFilesList IsNot Nothing
                Console.WriteLine(sFilesList)
                Dim sFTPBaseDir As String = ""
                Dim sFTPDirRest As String = ""
                Call GetFTPPaths(sourcePath, sFTPBaseDir, sFTPDirRest)
                bIsFile = FTPIsFile(sFTPBaseDir & sFTPDirRest)
                bIsDir = FTPDirExists(sFTPBaseDir & sFTPDirRest)
                If bIsFile = True Then
                    ' The local target mirrors the whole server path below destPath: "a/b" with
                    ' destPath "C:\R" becomes "C:\R\a\b".
                    Dim sDestFile As String = destPath & "\" & sFTPDirRest.Replace("/", "\")

                    ' The policy flags are tested in this order and only the first one set
                    ' applies. With bRenameNewFiles set, the file is saved beside the existing one
                    ' under the next free "name(NN)" name.
                    If System.IO.File.Exists(destPath & "\" & sFTPDirRest.Replace("/", "\")) = True Then
                        If bRenameNewFiles = True Then
                            sDestFile = RenameNewFile(sDestFile)
                        ElseIf bRestoreOnlyNotExisting = True Then
                            sLabelInfoMsg = "File " & sFTPDirRest & "already exists"
                            InvokeMethod(New MethodInvoker(AddressOf LabelInfoMsg), True)
                            objlog.Write2LogFile("File " & sFTPDirRest & "already exists")
                            Return ""
                        ElseIf bOverwriteIfOlder = True Then
                            Dim dFTPFileDateTime As Date = FTPFileDate(sFTPBaseDir & sFTPDirRest, sUsername, sPassword)
                            Dim Finfo As FileInfo = New FileInfo(destPath & "\" & sFTPDirRest.Replace("/", "\"))
                            ' The local copy is replaced only when its LastWriteTime is earlier
                            ' than the server timestamp. FTPFileDate gives Date.MinValue when it
                            ' cannot read the date, and in that case any existing local file is
                            ' kept.
                            If Finfo.LastWriteTime < dFTPFileDateTime Then
                                System.IO.File.SetAttributes(destPath & "\" & sFTPDirRest.Replace("/", "\"), FileAttributes.Normal)
                                System.IO.File.Delete(destPath & "\" & sFTPDirRest.Replace("/", "\"))
                            Else
                                Return ""
                            End If
                        ElseIf bOverwriteAlways = True Then
                            System.IO.File.SetAttributes(destPath & "\" & sFTPDirRest.Replace("/", "\"), FileAttributes.Normal)
                            System.IO.File.Delete(destPath & "\" & sFTPDirRest.Replace("/", "\"))
                        End If
                    End If
                    ' The arguments are showUI False, a timeout of 36,000,000 ms (10 hours) and
                    ' overwrite True. With no policy set, an existing target is therefore replaced
                    ' even though no branch above deleted it.
                    My.Computer.Network.DownloadFile(sFTPBaseDir & sFTPDirRest, sDestFile, sUsername, sPassword, False, 36000000, True)
                    SetControlPropertyValue(lbInfo, "Text", "Copying file : " & sourcePath & sFilesList)
                    objlog.Write2LogFile("Copying file : " & sourcePath & sFilesList)
                End If

                If bIsDir = True Then
                    ' CreateDirectory also builds any missing parent folders, and Windows accepts
                    ' the forward slashes left in sFTPDirRest as separators.
                    If System.IO.Directory.Exists(destPath & "\" & sFTPDirRest) = False Then
                        System.IO.Directory.CreateDirectory(destPath & "\" & sFTPDirRest)
                        SetControlPropertyValue(lbInfo, "Text", "Creating directory : " & sFTPDirRest)
                        objlog.Write2LogFile("Creating directory : " & sFilesList)
                    End If

                End If
                ' The progress bar and percent label advance once for every listed entry, files
                ' and folders alike, which is the same unit that CalcFTPFiles2Copy counts.
                InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
                If bIsDir = True Then
                    ' The subfolder URI is built from sourcePath and the entry name. An error
                    ' inside the recursion is logged there, and its returned text is not kept
                    ' here.
                    DownloadFTPDirSubDirs(sourcePath & "/" & sFilesList, destPath)
                End If

                sFilesList = streamReader.ReadLine()

            End While
            streamReader.Close()
            streamReader = Nothing
            request = Nothing

        Catch ex As Exception

            ' Any exception ends the loop for this level, and its text is both logged and
            ' returned.
            sErrorMsg = "ERROR: message=" & ex.Message & " , source=" & ex.Source
            objlog.Write2LogFile("ERROR : " & sErrorMsg)
            Exit Try

        Finally
            ' The listing is closed on an early return and on an error as well.
            If Not IsNothing(streamReader) Then streamReader.Close()
        End Try
        Return sErrorMsg
    End Function
    Sub GetFTPPaths(ByVal sFTPPath As String, ByRef sName As String, ByRef sRestFTPPAth As String)
        Dim aFTPPaths() As String
        Dim sFTPPathWork As String
        Dim i As Integer
        Try

            sFTPPathWork = sFTPPath
            sFTPPathWork = Replace(sFTPPathWork, "FTP://", "", , , CompareMethod.Text)
            aFTPPaths = Split(sFTPPathWork, "/")
            sFTPPathWork = "ftp://" & aFTPPaths(0) & "/"
            sName = sFTPPathWork
            For i = 1 To aFTPPaths.Length - 1
                sRestFTPPAth = sRestFTPPAth & aFTPPaths(i) & "/"
            Next
            If sRestFTPPAth.EndsWith("/") Then sRestFTPPAth = sRestFTPPAth.Substring(0, sRestFTPPAth.Length - 1)

        Catch ex As Exception

        End Try
    End Sub
    Private Function DownloadFTPSingleFile(ByVal sSourceFile As String, ByVal sTargetFile As String) As String
        Dim sErrorMsg As String = ""
        Dim sName As String = ""
        Dim sRestFTPPAth As String = ""
        Try

            sName = ""
            sRestFTPPAth = ""
            Call GetFTPPaths(sSourceFile, sName, sRestFTPPAth)
            Dim sDestFile As String = sTargetFile & "\" & sRestFTPPAth.Replace("/", "\")

            If FTPIsFile(sSourceFile) = True Then
                ' With bFTPFrom2Enable set, existence is checked on the second FTP server with its
                ' own credentials. In that case the rename branch leaves sDestFile unchanged, and
                ' the overwrite branches test and delete the local path just as the other branch
                ' does.
                If bFTPFrom2Enable = True Then
                    If FTPFileExists(sTargetFile & sRestFTPPAth, sFTPUsername2, sFTPPassword2) = True Then
                        If bRenameNewFiles = True Then
                            'Nothing
                        ElseIf bRestoreOnlyNotExisting = True Then
                            sLabelInfoMsg = "File " & Path.GetFileName(sSourceFile) & "already exists"
                            InvokeMethod(New MethodInvoker(AddressOf LabelInfoMsg), True)
                            objlog.Write2LogFile("File " & Path.GetFileName(sSourceFile) & "already exists")
                            Return ""
                        ElseIf bOverwriteIfOlder = True Then
                            Dim dFTPFileDateTime As Date = FTPFileDate(sSourceFile, sUsername, sPassword)
                            Dim Finfo As FileInfo = New FileInfo(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"))
                            If Finfo.LastWriteTime < dFTPFileDateTime Then
                                System.IO.File.SetAttributes(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"), FileAttributes.Normal)
                                System.IO.File.Delete(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"))
                            Else
                                Return ""
                            End If
                        ElseIf bOverwriteAlways = True Then
                            System.IO.File.SetAttributes(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"), FileAttributes.Normal)
                            System.IO.File.Delete(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"))
                        End If
                    End If
                Else
                    ' Applies the same flag order as the folder download: rename, keep existing,
                    ' overwrite if older, overwrite always.
                    If System.IO.File.Exists(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\")) = True Then
                        If bRenameNewFiles = True Then
                            sDestFile = RenameNewFile(sDestFile)
                        ElseIf bRestoreOnlyNotExisting = True Then
                            sLabelInfoMsg = "File " & Path.GetFileName(sSourceFile) & "already exists"
                            InvokeMethod(New MethodInvoker(AddressOf LabelInfoMsg), True)
                            objlog.Write2LogFile("File " & Path.GetFileName(sSourceFile) & "already exists")
                            Return ""
                        ElseIf bOverwriteIfOlder = True Then
                            Dim dFTPFileDateTime As Date = FTPFileDate(sSourceFile, sUsername, sPassword)
                            Dim Finfo As FileInfo = New FileInfo(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"))
                            If Finfo.LastWriteTime < dFTPFileDateTime Then
                                System.IO.File.SetAttributes(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"), FileAttributes.Normal)
                                System.IO.File.Delete(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"))
                            Else
                                Return ""
                            End If
                        ElseIf bOverwriteAlways = True Then
                            System.IO.File.SetAttributes(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"), FileAttributes.Normal)
                            System.IO.File.Delete(sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"))
                        End If
                    End If
                End If
                ' The download always uses the source server's credentials and replaces any file
                ' at sDestFile, and progress then advances by one.
                My.Computer.Network.DownloadFile(sSourceFile, sDestFile, sUsername, sPassword, False, 36000000, True)
                SetControlPropertyValue(lbInfo, "Text", "Copying file: " & sSourceFile)
                objlog.Write2LogFile("Copying file: " & sSourceFile)
                InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
            Else
                ' A path that is not a file is treated as a folder unless its listing request
                ' fails with 550. Its contents go below the mirrored local path.
                If FTPDirExists(sSourceFile) Then
                    sErrorMsg = DownloadFTPDirSubDirs(sSourceFile, sTargetFile & "\" & sRestFTPPAth.Replace("/", "\"))
                End If
            End If

        Catch ex As Exception
            sErrorMsg = "ERROR: message=" & ex.Message & " , source=" & ex.Source
            SetControlPropertyValue(lbInfo, "Text", "ERROR : " & sErrorMsg)
            objlog.Write2LogFile("ERROR : " & sErrorMsg)
            Exit Try

        End Try
        Return sErrorMsg
    End Function

    ''' <summary>
    ''' Lists sDir with a trailing slash to find out whether it is a folder. Only a 550 reply gives
    ''' False; success, a WebException with no response or any other status code gives True.
    ''' Exceptions that are not WebException, such as a non-FTP URI failing the DirectCast, pass to
    ''' the caller.
    ''' </summary>
    Private Function FTPDirExists(ByVal sDir As String) As Boolean
        Try

            Dim request As System.Net.FtpWebRequest = DirectCast(System.Net.WebRequest.Create(sDir & "/"), System.Net.FtpWebRequest)

            request.Credentials = New System.Net.NetworkCredential(sUsername, sPassword)
            request.Method = System.Net.WebRequestMethods.Ftp.ListDirectory

            Dim response As System.Net.FtpWebResponse = request.GetResponse()

            Dim reader As System.IO.Stream = response.GetResponseStream()

            reader.Close()
            response.Close()

        Catch webEx As System.Net.WebException
            Dim resp As System.Net.FtpWebResponse = DirectCast(webEx.Response, System.Net.FtpWebResponse)
            If IsNothing(resp) Then Return True
            If resp.StatusCode = System.Net.FtpStatusCode.ActionNotTakenFileUnavailable Then
                resp.Close()
                Return False
            Else
                resp.Close()
            End If
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Sends the same MDTM request as FTPIsFile but with credentials from the caller, which lets it
    ''' check the second server. A 550 reply gives False; a missing response or any other error
    ''' gives True.
    ''' </summary>
    Private Function FTPFileExists(ByVal fileUri As String, ByVal sUser As String, ByVal sPass As String) As Boolean
        Try
            Dim requestFileDateTime As System.Net.FtpWebRequest = DirectCast(System.Net.WebRequest.Create(fileUri), System.Net.FtpWebRequest)
            requestFileDateTime.Credentials = New System.Net.NetworkCredential(sUser, sPass)
            ' Asked by its time (MDTM), not its size: a server in ASCII mode refuses SIZE.
            requestFileDateTime.Method = System.Net.WebRequestMethods.Ftp.GetDateTimestamp
            Dim response As System.Net.FtpWebResponse = requestFileDateTime.GetResponse()
            response.Close()
        Catch webEx As System.Net.WebException
            Dim response As System.Net.FtpWebResponse = DirectCast(webEx.Response, System.Net.FtpWebResponse)
            If Not IsNothing(response) AndAlso System.Net.FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                Return False
            End If
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns the server's modification time from an MDTM reply. A 550 reply gives Date.MinValue,
    ''' and any other WebException leaves the initial New Date, which has the same value, so every
    ''' WebException yields Date.MinValue.
    ''' </summary>
    Private Function FTPFileDate(ByVal fileUri As String, ByVal sUser As String, ByVal sPass As String) As Date
        Dim dFTPDateTime As Date = New Date
        Try
            Dim requestFileDateTime As System.Net.FtpWebRequest = DirectCast(System.Net.WebRequest.Create(fileUri), System.Net.FtpWebRequest)
            requestFileDateTime.Credentials = New System.Net.NetworkCredential(sUser, sPass)
            requestFileDateTime.Method = System.Net.WebRequestMethods.Ftp.GetDateTimestamp
            Dim response As System.Net.FtpWebResponse = requestFileDateTime.GetResponse()
            dFTPDateTime = response.LastModified
            response.Close()
        Catch webEx As System.Net.WebException
            'In this case the MDTM returned an error
            Dim response As System.Net.FtpWebResponse = DirectCast(webEx.Response, System.Net.FtpWebResponse)
            If Not IsNothing(response) AndAlso System.Net.FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                Return Date.MinValue
            End If
        End Try
        Return dFTPDateTime
    End Function

End Class
