' Loads a saved backup task file into the task-management form and then re-ticks the task's saved
' source paths in the shell tree. ReadTaskFile reads KEY=value lines and copies each recognized
' value into form controls, local variables or class-level fields, keeping the SELECTED_TREE_ITEMS
' value aside. Once the whole file is read, that value goes to SetTreeCheckedItems, which splits
' and sorts it for CheckNodes, and to SetListViewAddedData, which fills the added-data list.
' CheckNodes handles each path that exists or is a UNC path. It searches for UNC paths under the
' network node through GetMyNetworkPlacesNode and FindInNetworkNodes. It searches for local paths
' through FindInDesktopNodes and then FindInMyComputerNodes. It ticks the matching node and its
' parents and records the path in AddedItems.
Imports Microsoft.VisualBasic
Imports ExpTreeLib
Imports Ionic.Zip
Imports System.IO
Imports System.Globalization.CultureInfo
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Devices
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the raw SELECTED_TREE_ITEMS value, or an empty string if that key never appears. Any
    ''' exception, such as flag text that cannot become a Boolean, closes the reader and shows the
    ''' corrupted-file message. In that case the function returns whatever was collected so far, and
    ''' the tree and list are not refreshed.
    ''' </summary>
    Private Function ReadTaskFile(ByVal selectedFile As String) As String
        Dim sr As StreamReader
        Dim sSelectedTreeItems As String = ""
        sr = Nothing
        Try
            Dim RUN_TASK_AT, SELECTED_DIR As String, CompressionLevel, TASK_ENABLED, BACKUP_TO, COMPRESSION_EXT As String
            Dim EXCLUDE_EXT, EXCLUDE_FILES, sLine, sItem, INIT, sBooleanPas, ARCHIVE_PASSWORD, SaveLogFile As String
            Dim AUTO_DEL_LOG_AFTER, PROCESS_PRIORITY, BACKUP_TYPE As String
            Dim bIGNORE_HIDDEN_FILES, bIGNORE_SYSTEM_FILES, bIGNORE_READ_ONLY_FILES, bON_ERROR_ABORT_DELETE As Boolean
            Dim bCOPY_WITH_NO_COMPRESSION, bDELETE_WHEN_FINISHED, bENABLE_LOG_FILE, bRun_At_Statup As Boolean, bIGNORE_COMPRESSED_FILES As Boolean
            Dim bIGNORE_TEMP_FILES, bUpload2FTP As Boolean
            Dim TaskGuid As Guid
            ' These defaults apply to keys missing from the file. For example, COMPRESSION_EXT
            ' stays .sbt, logging stays enabled with SaveLogsDir as its folder, and every ignore
            ' flag stays False.
            RUN_TASK_AT = ""
            SELECTED_DIR = ""
            BACKUP_TO = ""
            TASK_ENABLED = ""
            EXCLUDE_EXT = ""
            EXCLUDE_FILES = ""
            sBooleanPas = ""
            bIGNORE_HIDDEN_FILES = False
            bIGNORE_SYSTEM_FILES = False
            bIGNORE_READ_ONLY_FILES = False
            bIGNORE_COMPRESSED_FILES = False
            bIGNORE_TEMP_FILES = False
            bCOPY_WITH_NO_COMPRESSION = False
            CompressionLevel = ""
            ARCHIVE_PASSWORD = ""
            COMPRESSION_EXT = ".sbt"
            bDELETE_WHEN_FINISHED = False
            bON_ERROR_ABORT_DELETE = False
            bENABLE_LOG_FILE = True
            SaveLogFile = SaveLogsDir
            AUTO_DEL_LOG_AFTER = ""
            bUpload2FTP = False
            bRun_At_Statup = False
            TaskGuid = Nothing
            ' The path is stored before the file is opened, so the field still holds it when
            ' reading fails part-way.
            SELECTED_TASK_FILE = selectedFile
            Me.Text = "Manage Tasks - " & GetPathLastDirectoryName(selectedFile)
            sr = New StreamReader(selectedFile)
            ' Do...Loop Until runs the body before testing EndOfStream, so an empty file still
            ' reads one Nothing line. InStr then gives 0 and Left gives an empty key, which
            ' matches no case.
            Do
                sLine = sr.ReadLine
                ' The key is the text up to and including the first '=', so 'BACKUP_TO=D:\a=b'
                ' yields 'BACKUP_TO='. Lines without '=' give an empty key and are skipped. A key
                ' repeated later in the file overwrites the earlier value.
                sItem = Strings.Left(sLine, InStr(sLine, "=", CompareMethod.Binary))

                ' Each case takes the value by removing the key text from the line with Replace.
                ' It then stores the value and pushes it to the matching control. Keys not listed
                ' here are ignored.
                Select Case sItem
                    Case "TASK_NAME="
                        sTASK_NAME = sLine.Replace("TASK_NAME=", "")
                        Me.txtTaskName.Text = sTASK_NAME

                    Case "RUN_TASK_AT="
                        RUN_TASK_AT = sLine.Replace("RUN_TASK_AT=", "")
                        ' Schedules are stored as one value joined by the *@!* marker. For
                        ' example, 'a*@!*b*@!*' splits into a, b and an empty piece, and the empty
                        ' piece is not added.
                        Dim sTempRunTaskAt() As String = Split(RUN_TASK_AT, "*@!*")
                        lvSchedules.Items.Clear()
                        For Each i As String In sTempRunTaskAt
                            If i <> "" Then lvSchedules.Items.Add(i)
                        Next
                    Case "BACKUP_TO="
                        BACKUP_TO = sLine.Replace("BACKUP_TO=", "")
                        txtBackupTo.Text = BACKUP_TO
                    Case "LAST_RUN_TIME="
                        sLAST_RUN_TIME = sLine.Replace("LAST_RUN_TIME=", "")
                    Case "END_TIME="
                        sEND_TIME = sLine.Replace("END_TIME=", "")
                    Case "RESULT="
                        sRESULT = sLine.Replace("RESULT=", "")
                    Case "NEXT_RUN="
                        sNEXT_RUN = sLine.Replace("NEXT_RUN=", "")
                    Case "TASK_ENABLED="
                        INIT = ""
                        INIT = sLine.Replace("TASK_ENABLED=", "")
                        ' Only the exact text Yes selects index 0. Any other value, including an
                        ' empty one, selects index 1 and stores "False".
                        If INIT = "Yes" Then
                            Me.cbTaskEnabled.SelectedIndex = 0
                            TASK_ENABLED = "True"
                        Else
                            Me.cbTaskEnabled.SelectedIndex = 1
                            TASK_ENABLED = "False"
                        End If
                    Case "EXCLUDE_EXT="
                        EXCLUDE_EXT = sLine.Replace("EXCLUDE_EXT=", "")
                        Me.txtExcludeExt.Text = EXCLUDE_EXT
                    Case "EXCLUDE_FILES="
                        EXCLUDE_FILES = sLine.Replace("EXCLUDE_FILES=", "")
                        Me.txtExcludeFiles.Text = EXCLUDE_FILES
                    Case "OUTPUT_FORMAT="
                        Me.txtOutputFileFormat.Text = sLine.Replace("OUTPUT_FORMAT=", "")
                    Case "IGNORE_HIDDEN_FILES="
                        ' CType from text to Boolean accepts True or False in any letter case, or
                        ' numeric text where 0 is False. Other text throws, and the Catch below
                        ' ends the whole read.
                        bIGNORE_HIDDEN_FILES = CType(sLine.Replace("IGNORE_HIDDEN_FILES=", ""), Boolean)
                        Me.chkIgnoreHiddenFiles.Checked = bIGNORE_HIDDEN_FILES
                    Case "IGNORE_SYSTEM_FILES="
                        bIGNORE_SYSTEM_FILES = CType(sLine.Replace("IGNORE_SYSTEM_FILES=", ""), Boolean)
                        Me.chkIgnoreSystemFiles.Checked = bIGNORE_SYSTEM_FILES
                    Case "IGNORE_READ_ONLY_FILES="
                        bIGNORE_READ_ONLY_FILES = CType(sLine.Replace("IGNORE_READ_ONLY_FILES=", ""), Boolean)
                        Me.chkIgnoreReadOnlyFiles.Checked = bIGNORE_READ_ONLY_FILES
                    Case "IGNORE_COMPRESSED_FILES="
                        bIGNORE_COMPRESSED_FILES = CType(sLine.Replace("IGNORE_COMPRESSED_FILES=", ""), Boolean)
                        Me.chkIgnoreCompressedFiles.Checked = bIGNORE_COMPRESSED_FILES
                    Case "IGNORE_TEMP_FILES="
                        bIGNORE_TEMP_FILES = CType(sLine.Replace("IGNORE_TEMP_FILES=", ""), Boolean)
                        Me.chkIgnoreTempFiles.Checked = bIGNORE_TEMP_FILES
                    Case "COPY_WITH_NO_COMPRESSION="
                        bCOPY_WITH_NO_COMPRESSION = CType(sLine.Replace("COPY_WITH_NO_COMPRESSION=", ""), Boolean)
                        ' Only the copy branch calls EnableExactDataCopyControls. The compression
                        ' branch just ticks its radio button.
                        If bCOPY_WITH_NO_COMPRESSION = True Then
                            rbCopyWithNoCompression.Checked = True
                            EnableExactDataCopyControls(True)
                        Else
                            rbUseCompression.Checked = True
                        End If
                    Case "COMPRESSION_LEVEL="
                        CompressionLevel = sLine.Replace("COMPRESSION_LEVEL=", "")
                        Me.cbCompressionLevel.Text = CompressionLevel
                    Case "ARCHIVE_PASSWORD="
                        ARCHIVE_PASSWORD = sLine.Replace("ARCHIVE_PASSWORD=", "")
                        Me.txtSetPassword.Text = ARCHIVE_PASSWORD
                    Case "COMPRESSION_EXT="
                        COMPRESSION_EXT = sLine.Replace("COMPRESSION_EXT=", "")
                        Me.cbCompressionExt.Text = COMPRESSION_EXT
                    Case "DELETE_WHEN_FINISHED="
                        bDELETE_WHEN_FINISHED = CType(sLine.Replace("DELETE_WHEN_FINISHED=", ""), Boolean)
                        Me.chkDelWhenFinished.Checked = bDELETE_WHEN_FINISHED
                        ' The abort-delete option is editable only while delete-when-finished is
                        ' on.
                        If bDELETE_WHEN_FINISHED = True Then
                            Me.chkOnErrorAbortDelete.Enabled = True
                        Else
                            Me.chkOnErrorAbortDelete.Enabled = False
                        End If

                    Case "ON_ERROR_ABORT_DELETE="
                        bON_ERROR_ABORT_DELETE = CType(sLine.Replace("ON_ERROR_ABORT_DELETE=", ""), Boolean)
                        Me.chkOnErrorAbortDelete.Checked = bON_ERROR_ABORT_DELETE
                    Case "ENABLE_LOG_FILE="
                        bENABLE_LOG_FILE = CType(sLine.Replace("ENABLE_LOG_FILE=", ""), Boolean)
                        Me.chkEnableLogFile.Checked = bENABLE_LOG_FILE
                        ' The log path box, browse button and auto-delete choice are enabled or
                        ' disabled together with the log flag.
                        If bENABLE_LOG_FILE = False Then
                            Me.txtSaveLogFile.Enabled = False
                            Me.btnSaveLogFilePath.Enabled = False
                            Me.cbDelLogFileAfter.Enabled = False
                        Else
                            Me.txtSaveLogFile.Enabled = True
                            Me.btnSaveLogFilePath.Enabled = True
                            Me.cbDelLogFileAfter.Enabled = True
                        End If
                    Case "SAVE_LOG_FILE2="
                        SaveLogFile = sLine.Replace("SAVE_LOG_FILE2=", "")
                        SaveLogFile = Trim(SaveLogFile)
                        ' A blank path falls back to SaveLogsDir only while logging is on. Keys
                        ' are handled in file order and bENABLE_LOG_FILE starts True, so if this
                        ' key comes before ENABLE_LOG_FILE the fallback applies whatever the later
                        ' flag says.
                        If SaveLogFile = "" Then
                            If bENABLE_LOG_FILE Then SaveLogFile = SaveLogsDir
                        End If
                        Me.txtSaveLogFile.Text = SaveLogFile
                    Case "AUTO_DEL_LOG_AFTER="
                        AUTO_DEL_LOG_AFTER = sLine.Replace("AUTO_DEL_LOG_AFTER=", "")
                        Me.cbDelLogFileAfter.Text = AUTO_DEL_LOG_AFTER
                    Case "Upload2FTP="
                        bUpload2FTP = CType(sLine.Replace("Upload2FTP=", ""), Boolean)
                        Me.rbFTPServer.Checked = bUpload2FTP
                    Case "FTPServer="
                        sFTPServer = sLine.Replace("FTPServer=", "")
                        If Trim(sFTPServer) = "" Then
                            Me.txtFTPServer.Text = "ftp://"
                        Else
                            If sFTPServer.EndsWith("/") = False Then
                                sFTPServer = sFTPServer & "/"
                            End If
                            Me.txtFTPServer.Text = sFTPServer
                        End If
                    Case "Username="
                        sUsername = sLine.Replace("Username=", "")
                    Case "Password="
                        sPassword = sLine.Replace("Password=", "")
                        ' Only a non-blank stored password is passed through Enc.DecryptString. A
                        ' blank value stays blank.
                        If Trim(sPassword) <> "" Then
                            Dim Enc As New Security
                            sPassword = Enc.DecryptString(sPassword)
                        End If
                    Case "PROCESS_PRIORITY="
                        PROCESS_PRIORITY = "Normal"
                        PROCESS_PRIORITY = sLine.Replace("PROCESS_PRIORITY=", "")
                        ' A blank or whitespace-only priority is shown as Normal.
                        If Trim(PROCESS_PRIORITY) = "" Then PROCESS_PRIORITY = "Normal"
                        Me.cbProcessPriority.Text = PROCESS_PRIORITY

                    Case "SHUTDOWN_PC_ENABLED="
                        Dim bSHUTDOWN_PC_ENABLED As Boolean = False
                        bSHUTDOWN_PC_ENABLED = CType(sLine.Replace("SHUTDOWN_PC_ENABLED=", ""), Boolean)
                        Me.chkShutdown.Checked = bSHUTDOWN_PC_ENABLED
                        ' The shutdown action list and the cancel-on-error option are editable
                        ' only while shutdown is enabled.
                        If bSHUTDOWN_PC_ENABLED = True Then
                            cbShutdown.Enabled = True
                            chkCancelShutdown.Enabled = True
                        Else
                            cbShutdown.Enabled = False
                            chkCancelShutdown.Enabled = False
                        End If
                    Case "SHUTDOWN_ACTION="
                        Dim SHUTDOWN_ACTION As String = "Shutdown"
                        SHUTDOWN_ACTION = sLine.Replace("SHUTDOWN_ACTION=", "")
                        ' A blank action is shown as Suspend.
                        If Trim(SHUTDOWN_ACTION) = "" Then SHUTDOWN_ACTION = "Suspend"
                        cbShutdown.Text = SHUTDOWN_ACTION

                    Case "ON_ERRORS_CANCEL_SHUTDOWN="
                        Dim bON_ERRORS_CANCEL_SHUTDOWN As Boolean = True
                        bON_ERRORS_CANCEL_SHUTDOWN = CType(sLine.Replace("ON_ERRORS_CANCEL_SHUTDOWN=", ""), Boolean)
                        Me.chkCancelShutdown.Checked = bON_ERRORS_CANCEL_SHUTDOWN
                    Case "RUN_AT_SYSTEM_STARTUP="
                        bRun_At_Statup = CType(sLine.Replace("RUN_AT_SYSTEM_STARTUP=", ""), Boolean)
                        Me.chkRunAtStartup.Checked = bRun_At_Statup
                    Case "WAKE_UP="
                        bWAKE_UP = CType(sLine.Replace("WAKE_UP=", ""), Boolean)
                        Me.chkWakeUp.Checked = bWAKE_UP
                    Case "BACKUP_UNDER_TASK_NAME="
                        Dim bBackupUnderTaskName As Boolean = CType(sLine.Replace("BACKUP_UNDER_TASK_NAME=", ""), Boolean)
                        Me.chkUseTaskName.Checked = bBackupUnderTaskName

                    Case "SELECTED_TREE_ITEMS="
                        sSelectedTreeItems = sLine.Replace("SELECTED_TREE_ITEMS=", "")
                    Case "HISTORY="
                        sHISTORY = sLine.Replace("HISTORY=", "")
                    Case "GUID="
                        sGuid = sLine.Replace("GUID=", "")
                        ' A GUID key with a blank value gets a freshly generated GUID. A file
                        ' without the key leaves sGuid unchanged.
                        If Trim(sGuid) = "" Then sGuid = Guid.NewGuid.ToString
                    Case "REPLACE_EXISTING_FILE_ACTION="
                        Dim sREPLACE_EXISTING_FILE_ACTION As String = sLine.Replace("REPLACE_EXISTING_FILE_ACTION=", "")
                        ' Numeric codes pick a radio button: 0 overwrite-if-older, 1 rename, 2
                        ' only-not-existing, 3 always-overwrite. Other numbers and non-numeric
                        ' text leave all four untouched.
                        If IsNumeric(sREPLACE_EXISTING_FILE_ACTION) = True Then
                            If CInt(sREPLACE_EXISTING_FILE_ACTION) = 0 Then
                                Me.rbCopyOverwriteIfOlder.Checked = True
                            Else
                                If CInt(sREPLACE_EXISTING_FILE_ACTION) = 1 Then
                                    Me.rbRenameNewFiles.Checked = True
                                Else
                                    If CInt(sREPLACE_EXISTING_FILE_ACTION) = 2 Then
                                        Me.rbCopyOnlyNotExisting.Checked = True
                                    Else
                                        If CInt(sREPLACE_EXISTING_FILE_ACTION) = 3 Then
                                            Me.rbCopyOverwriteAlways.Checked = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case "BACKUP_TYPE="
                        BACKUP_TYPE = sLine.Replace("BACKUP_TYPE=", "")
                        ' Full, Incremental and Differential each tick their radio button. Copy
                        ' ticks the no-compression option, disables the compression choice, level,
                        ' extension and password, and shows both compression messages. Any other
                        ' text changes nothing.
                        If BACKUP_TYPE = "Full" Then
                            rbFullBackup.Checked = True
                        Else
                            If BACKUP_TYPE = "Incremental" Then
                                rbIncremental.Checked = True
                            Else
                                If BACKUP_TYPE = "Differential" Then
                                    rbDifferencial.Checked = True
                                Else
                                    If BACKUP_TYPE = "Copy" Then
                                        rbCopyWithNoCompression.Checked = True
                                        rbUseCompression.Checked = False
                                        rbUseCompression.Enabled = False
                                        cbCompressionLevel.Enabled = False
                                        cbCompressionExt.Enabled = False
                                        txtSetPassword.Enabled = False
                                        lbCompressionMessage1.Visible = True
                                        lbCompressionMessage2.Visible = True
                                    End If
                                End If
                            End If
                        End If
                    Case "AUTOWATCH="
                        bAUTOWATCH = CBool(sLine.Replace("AUTOWATCH=", ""))
                        chkAutoWatch.Checked = bAUTOWATCH
                    Case "LAST_BACKUP_FILE="
                        sLAST_BACKUP_FILE = sLine.Replace("LAST_BACKUP_FILE=", "")
                    Case "LAST_BACKUP_TYPE="
                        sLastBackupType = sLine.Replace("LAST_BACKUP_TYPE=", "")
                    Case "TASK_TYPE="
                        sTaskType = sLine.Replace("TASK_TYPE=", "")
                    Case "RETRY="
                        bRetry = sLine.Replace("RETRY=", "")
                        ' The raw text reaches the Boolean Checked property through implicit
                        ' conversion, so text that is not a valid Boolean throws here and ends the
                        ' read.
                        chkRetryIfFailed.Checked = bRetry
                    Case "RETRY_EVERY="
                        sRetryEvery = sLine.Replace("RETRY_EVERY=", "")
                        ' The value is expected as '<number> <unit>'. For example, '2 Hours' gives
                        ' 2 and index 1, and 'x Minutes' gives 30 and index 0. Text with no space
                        ' leaves S with one element, so reading S(1) throws and the Catch ends the
                        ' read.
                        Dim S() As String = Split(sRetryEvery, " ")
                        If IsNumeric(S(0)) Then
                            udRetryIfFailed.Value = S(0)
                        Else
                            udRetryIfFailed.Value = 30
                        End If
                        If S(1).ToUpper = "MINUTES" Then
                            cbRetryIfFailedMinsHours.SelectedIndex = 0
                        ElseIf S(1).ToUpper = "HOURS" Then
                            cbRetryIfFailedMinsHours.SelectedIndex = 1
                        Else
                            cbRetryIfFailedMinsHours.SelectedIndex = 0 'min
                        End If
                    Case "FIRST_BACKUP_FILE="
                        sFirstBackupFile = sLine.Replace("FIRST_BACKUP_FILE=", "")

                End Select
            Loop Until sr.EndOfStream
            ' Both calls run only after the whole file is read, so they use the last
            ' SELECTED_TREE_ITEMS value found. The same string drives both the tree ticks and the
            ' added-data list.
            Call SetTreeCheckedItems(sSelectedTreeItems)
            Call SetListViewAddedData(sSelectedTreeItems)
            sr.Close()
            sr.Dispose()
            sr = Nothing
        Catch ex As Exception
            ' A parse error can leave the reader open, so it is closed here before the message is
            ' shown.
            If IsNothing(sr) = False Then
                sr.Close()
                sr.Dispose()
                sr = Nothing
            End If
            MsgBox("File is corrupted!", MsgBoxStyle.Critical, "ServerBackup")
        End Try
        ' Both the success path and the error path reach this return.
        Return sSelectedTreeItems
    End Function

    ''' <summary>
    ''' Rebuilds lvAddedData from the *@!*-joined list, skipping blank pieces. A blank input leaves
    ''' the current list as it is instead of clearing it. Any exception is swallowed, which can
    ''' leave the list partly filled.
    ''' </summary>
    Public Sub SetListViewAddedData(ByVal sTreeItems As String)
        Try
            If Trim(sTreeItems) <> "" Then
                Dim lines As String() = Split(sTreeItems, "*@!*")
                lvAddedData.Items.Clear()
                For Each item As String In lines
                    If Trim(item) <> "" Then
                        lvAddedData.Items.Add(item)
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Collects the non-blank *@!*-separated paths, sorts them with the ArrayList default comparer
    ''' and passes them to CheckNodes. After the loop, FileToCheckSize holds the last non-blank path
    ''' and AddOrRemove is True. Blank input or an exception does nothing more.
    ''' </summary>
    Public Sub SetTreeCheckedItems(ByVal sTreeItems As String)
        Try
            If Trim(sTreeItems) <> "" Then
                Dim arr As New ArrayList
                Dim lines As String() = Split(sTreeItems, "*@!*")
                For Each item As String In lines
                    If Trim(item) <> "" Then
                        arr.Add(item)
                        FileToCheckSize = item
                        AddOrRemove = True
                    End If
                Next
                If arr.Count > 0 Then
                    arr.Sort()
                    ' The search gets the tree's top-level collection, and CheckNodes only looks
                    ' below its first node.
                    Call CheckNodes(arr, TreeView.TreeNodes)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets bIsSearchingNodes for the whole search. The Catch swallows errors before the reset
    ''' line, so the flag is cleared even when a lookup throws, though the remaining paths are then
    ''' skipped.
    ''' </summary>
    Private Sub CheckNodes(ByVal ar As ArrayList, ByVal tree As TreeNodeCollection)
        Dim FILE_EXISTS As Boolean = False
        bIsSearchingNodes = True
        Try
            For Each item As String In ar
                FILE_EXISTS = False
                ' A path counts as present if it is an existing file or folder, or if it starts
                ' with \\. UNC paths are accepted without a disk check. Paths that are not present
                ' are neither ticked nor added to AddedItems.
                If File.Exists(item) Then FILE_EXISTS = True
                If Directory.Exists(item) Then FILE_EXISTS = True
                If item.StartsWith("\\") Then FILE_EXISTS = True
                If FILE_EXISTS Then
                    If item.StartsWith("\\") = True Then
                        ' This needs a first root node in the tree. If no network node is found,
                        ' the path is not ticked but is still recorded below.
                        Dim nnMY_NETWORK_PLACES As TreeNode = GetMyNetworkPlacesNode(tree(0).Nodes)
                        Dim nnFileNetwork As TreeNode = Nothing
                        If Not IsNothing(nnMY_NETWORK_PLACES) Then nnFileNetwork = FindInNetworkNodes(item, nnMY_NETWORK_PLACES, nnMY_NETWORK_PLACES.Nodes, True)
                        If Not IsNothing(nnFileNetwork) Then
                            nnFileNetwork.Checked = True
                            CheckUncheckParentNodes(True, nnFileNetwork)
                        End If
                    Else
                        ' A local path is first matched by exact case-insensitive path anywhere
                        ' below the first root node. Only if that fails is FindInMyComputerNodes
                        ' tried.
                        Dim nnFileInMyComputer As TreeNode = FindInDesktopNodes(item, tree(0).Nodes)
                        If Not IsNothing(nnFileInMyComputer) Then
                            nnFileInMyComputer.Checked = True
                            CheckUncheckParentNodes(True, nnFileInMyComputer)
                        Else
                            Dim nnMY_COMPUTER As TreeNode = FindInMyComputerNodes(item, tree(0).Nodes, False)
                            If Not IsNothing(nnMY_COMPUTER) Then
                                nnMY_COMPUTER.Checked = True
                                CheckUncheckParentNodes(True, nnMY_COMPUTER)
                            End If
                        End If
                    End If
                    ' Every present path is added to AddedItems once, whether or not a tree node
                    ' was found and ticked.
                    If AddedItems.Contains(item) = False Then AddedItems.Add(item)
                End If
            Next
        Catch ex As Exception
        End Try
        bIsSearchingNodes = False
    End Sub

    ''' <summary>
    ''' Depth-first search: each tagged node's CShItem path is compared case-insensitively, and its
    ''' children are searched before its next sibling. Untagged nodes are skipped along with
    ''' everything below them. Only nodes already in the collections are searched. The result is
    ''' Nothing when nothing matches or when any exception occurs, such as a Tag that is not a
    ''' CShItem.
    ''' </summary>
    Private Function FindInDesktopNodes(ByVal sItem As String, ByVal nodeItems As TreeNodeCollection) As TreeNode
        Dim fnFoundNode As TreeNode = Nothing
        Try
            Dim aFile As String = ""
            For Each nn As TreeNode In nodeItems
                If Not IsNothing(nn.Tag) Then
                    aFile = CType(nn.Tag, CShItem).Path
                    If aFile.ToUpper = sItem.ToUpper Then
                        fnFoundNode = nn
                        Return fnFoundNode
                    End If
                    fnFoundNode = FindInDesktopNodes(sItem, nn.Nodes)
                    If Not IsNothing(fnFoundNode) Then
                        Return fnFoundNode
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return fnFoundNode
    End Function

    ''' <summary>
    ''' Looks only at the given collection, not its children, for a node whose CShItem path equals
    ''' one of two fixed shell paths. It returns the first such node, or Nothing when none matches
    ''' or an exception occurs.
    ''' </summary>
    Private Function GetMyNetworkPlacesNode(ByVal nodeItems As TreeNodeCollection) As TreeNode
        Dim fnFoundNode As TreeNode = Nothing
        Try
            Dim aFile As String = ""
            For Each nn As TreeNode In nodeItems
                If Not IsNothing(nn.Tag) Then
                    aFile = CType(nn.Tag, CShItem).Path
                    If aFile = "::{208D2C60-3AEA-1069-A2D7-08002B30309D}" Then
                        fnFoundNode = nn
                        Return fnFoundNode
                    End If
                    If aFile = "::{F02C1A0D-BE21-4350-88B0-7367FC96EF3C}" Then
                        fnFoundNode = nn
                        Return fnFoundNode
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return fnFoundNode
    End Function

    ''' <summary>
    ''' Expands the given network node, breaks the UNC path into pieces and searches from that node
    ''' with SearchNode. Returns SearchNode's match, or Nothing when the node has no Tag, nothing
    ''' matches or an exception occurs.
    ''' </summary>
    Private Function FindInNetworkNodes(ByVal sItem As String, ByVal nodeMyNetworkPlaces As TreeNode, ByVal nodeItems As TreeNodeCollection, Optional ByVal bFound As Boolean = True) As TreeNode
        Dim fnFoundNode As TreeNode
        Dim parentNode As TreeNode = nodeMyNetworkPlaces
        fnFoundNode = Nothing
        Try
            parentNode.Expand()
            Dim SplitT() As String = Split(sItem, "\")
            Dim sFindMachine() As String = Nothing
            Dim bContinue As Boolean = True
            Dim sPath As String
            ' For \\srv\share\dir, Split gives '', '', 'srv', 'share' and 'dir'. Each non-blank
            ' piece at index C goes into slot C-2, and the first one gets the \\ prefix, so
            ' sFindMachine becomes \\srv, share, dir.
            For C As Int32 = 0 To SplitT.Length - 1
                SplitT(C) = Trim(SplitT(C))
                If SplitT(C) <> "" Then
                    ReDim Preserve sFindMachine(C - 2)
                    If bContinue = True Then
                        sFindMachine(C - 2) = "\\" & SplitT(C)
                        bContinue = False
                    Else
                        sFindMachine(C - 2) = SplitT(C)
                    End If
                End If
            Next
            Dim found() As TreeNode

            found = parentNode.Nodes.Find(sFindMachine(0) & "\", True)
            If Not IsNothing(parentNode.Tag) Then
                sPath = CType(parentNode.Tag, CShItem).Path
                If sPath.EndsWith("\") Then
                    sPath.Replace("\", "")
                End If
                ' iFoundNode is reset to 0 before each search. SearchNode starts from the machine
                ' name, such as \\srv, and also receives the full piece array. The search runs
                ' only when the network node carries a Tag.
                iFoundNode = 0
                fnFoundNode = SearchNode(sFindMachine(0), parentNode, sFindMachine, True)
                If Not IsNothing(fnFoundNode) Then
                    Return fnFoundNode
                End If
            End If
            If IsNothing(fnFoundNode) Then
                Dim fnd() As TreeNode = parentNode.Nodes.Find("Entire Network", True)
            End If
        Catch ex As Exception
        End Try
        Return fnFoundNode
    End Function

End Class
