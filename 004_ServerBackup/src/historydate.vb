' Shows a task's saved backup history as a two-level tree and lets the user pick, delete or clear
' entries. On load, the first "HISTORY=" line of the task file named by TaskFile is split into
' records. Each record gives a root node (the saved item) with one child node per backed-up path,
' and AddTreeViewImages supplies each node's icon index into ImageList1. OK turns the checked
' nodes back into record strings in SelectedDates for the caller, while Delete and Clear rewrite
' the task file's history directly and then call ReloadTasksListView. TaskFile must be set before
' the form loads, since Load, the FTP helpers and both rewrite buttons read that path.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text

Public Class historydate
    '
    '  the following code is to add icons to treeview
    Private Const SHGFI_ICON As Integer = &H100
    ''' <summary>
    ''' Win32 SHGetFileInfo flags; AddTreeViewImages combines SHGFI_ICON with SHGFI_SMALLICON to ask
    ''' for a small icon handle.
    ''' </summary>
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_LARGEICON As Integer = &H0
    Private Const MAX_PATH As Integer = 260
    ''' <summary>
    ''' Mirrors the Win32 SHFILEINFO layout field by field, with fixed-length inline strings of
    ''' MAX_PATH and 80 characters, so Marshal.SizeOf yields the size the shell call expects.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
    End Structure
    ''' <summary>
    ''' Declares shell32's SHGetFileInfo; the path goes in as a VB by-reference string and the
    ''' structure by reference so the call can fill it.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="SHGetFileInfo", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SHGetFileInfo(<MarshalAs(UnmanagedType.VBByRefStr)> _
    ByRef pszPath As String, _
    ByVal dwFileAttributes As Integer, _
    ByRef psfi As SHFILEINFO, _
    ByVal cbFileInfo As Integer, _
    ByVal uFlags As Integer) As IntPtr
    End Function
    ''' <summary>
    ''' Counts the icons AddTreeViewImages has appended to ImageList1, so after an add the new
    ''' icon's index is iImageIndex - 1; after three successful adds it is 3 and the third icon sits
    ''' at index 2.
    ''' </summary>
    Private iImageIndex As Integer = 0
    '
    Private sTaskfile As String = ""
    ''' <summary>
    ''' Full path of the task file. Load returns early with an empty tree if no file exists at this
    ''' path, and the Delete and Clear buttons overwrite this same file.
    ''' </summary>
    Public Property TaskFile As String
        Get
            TaskFile = sTaskfile
        End Get
        Set(value As String)
            sTaskfile = value
        End Set
    End Property
    '
    Private arSelectedDates As New ArrayList()
    ''' <summary>
    ''' Filled only by the OK button, which clears it first, so earlier contents never survive an
    ''' OK. Each entry is the root text, then "#@$@#", then child paths each followed by "*@!*". The
    ''' getter hands back the list object itself.
    ''' </summary>
    Public Property SelectedDates As ArrayList
        Get
            SelectedDates = arSelectedDates
        End Get
        Set(value As ArrayList)
            arSelectedDates = value
        End Set
    End Property
    '
    Private Sub historydate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set only once a history line is found; without one the tree stays empty but the form
        ' still fades in.
        Dim isInitialDir As Boolean
        '
        If (Not File.Exists(sTaskfile)) Then
            Exit Sub
        End If
        '
        Dim ssr As StreamReader
        ' Reading stops at the first line containing "HISTORY=", so any later history lines are
        ' ignored. Substring drops the first eight characters of that line, so the key is expected
        ' to start the line; for "HISTORY=abc", s becomes "abc".
        ssr = New StreamReader(sTaskfile)
        Dim s As String = ""
        isInitialDir = False
        '
        Do
            Dim sline As String = ssr.ReadLine
            '
            If (InStr(sline, "HISTORY=") > 0) Then
                s = sline.Substring(Len("HISTORY="))
                '
                isInitialDir = True
                '
                Exit Do
            End If
        Loop Until ssr.EndOfStream
        '
        ssr.Close()
        ssr.Dispose()
        ssr = Nothing
        '
        tvBackupDate.Nodes.Clear()
        ' A history line that is blank after trimming also leaves the tree empty.
        If (isInitialDir) Then
            s = Trim(s)
            '
            If (s <> "") Then
                ' Records are separated by "#@$@#" and a record's parts by "*@!*";
                ' "Docs*@!*C:\a.txt#@$@#Docs*@!*C:\b.txt" gives two records that share the root
                ' "Docs".
                Dim sdates() As String = Split(s, "#@$@#")
                '
                For Each strHistory As String In sdates
                    strHistory = Trim(strHistory)
                    '
                    If (strHistory <> "") Then
                        Dim sHistory() As String = Split(strHistory, "*@!*")
                        Dim fnode As TreeNode = Nothing
                        ' Records are grouped by root text. The first record for a root creates
                        ' it, and later records with the same text only add a child under the node
                        ' that ExistsItemITreeView returns.
                        If (Not ExistsItemITreeView(sHistory(0), fnode)) Then
                            ' the sHistory.Length should be less than 2. From version 1.2.0.3 the backup record contains two parts only
                            Dim sInitialDir() As String = Nothing
                            If (InStr(sHistory(1), "*INITIAL_DIR*") > 0) Then
                                ' Part 0 is the saved item and part 1 is its initial folder. Part
                                ' 1 is kept in the Tag so OK and Delete can rebuild the exact
                                ' record text. A record without it, as older task files hold, gets
                                ' no Tag.
                                sInitialDir = Split(sHistory(1), "*INITIAL_DIR*") '/1
                                ' Keeps only the path before the marker; for
                                ' "C:\a.txt*INITIAL_DIR*C:\" the child text becomes "C:\a.txt" and
                                ' sInitialDir(1) is "C:\".
                                sHistory(1) = sInitialDir(0)
                            End If
                            ' The FTP test ignores case, and FTP entries are added without
                            ' contacting the server.
                            If (InStr(sHistory(1).ToUpper, "FTP://") > 0) Then
                                ' Roots get the schedule icon through bIsRootDir = True; each
                                ' node's key equals its text.
                                Dim rootFTPNode As TreeNode = tvBackupDate.Nodes.Add(sHistory(0), sHistory(0), Me.AddTreeViewImages(sHistory(0), True))
                                Dim childFTPNode As TreeNode = rootFTPNode.Nodes.Add(sHistory(1), sHistory(1), Me.AddTreeViewImages(sHistory(1)))
                                If Not IsNothing(sInitialDir) Then childFTPNode.Tag = "*INITIAL_DIR*" + sInitialDir(1) '/1
                            ElseIf (System.IO.File.Exists(sHistory(1))) Then
                                Dim rootOKNode As TreeNode = tvBackupDate.Nodes.Add(sHistory(0), sHistory(0), Me.AddTreeViewImages(sHistory(0), True))
                                Dim childOKNode As TreeNode = rootOKNode.Nodes.Add(sHistory(1), sHistory(1), Me.AddTreeViewImages(sHistory(1)))
                                If Not IsNothing(sInitialDir) Then childOKNode.Tag = "*INITIAL_DIR*" + sInitialDir(1) '/1
                            ElseIf (System.IO.Directory.Exists(sHistory(1))) Then
                                Dim rootOKNode As TreeNode = tvBackupDate.Nodes.Add(sHistory(0), sHistory(0), Me.AddTreeViewImages(sHistory(0), True))
                                Dim childOKNode As TreeNode = rootOKNode.Nodes.Add(sHistory(1), sHistory(1), Me.AddTreeViewImages(sHistory(1)))
                                If Not IsNothing(sInitialDir) Then childOKNode.Tag = "*INITIAL_DIR*" + sInitialDir(1) '/1
                            End If
                        Else
                            ' Same marker handling as above, but a child added under an existing
                            ' root gets no FTP, file or directory test, so a path that no longer
                            ' exists still appears here.
                            Dim sInitialDir() As String = Nothing
                            If (InStr(sHistory(1), "*INITIAL_DIR*") > 0) Then
                                sInitialDir = Split(sHistory(1), "*INITIAL_DIR*") '/1
                                sHistory(1) = sInitialDir(0)
                            End If
                            '
                            Dim childForExistingRootNode As TreeNode = fnode.Nodes.Add(sHistory(1), sHistory(1), Me.AddTreeViewImages(sHistory(1)))
                            If Not IsNothing(sInitialDir) Then childForExistingRootNode.Tag = "*INITIAL_DIR*" + sInitialDir(1) '/1
                        End If
                    End If
                Next
                '
                tvBackupDate.ExpandAll()
            End If
        End If
        '
        FadeIn(Me)
    End Sub
    ''' <summary>
    ''' Picks an icon for a node, appends it to ImageList1 and returns its index. A root gets
    ''' Schedule2.ico, and a child with no extension gets Generic-Green.ico. A path containing
    ''' ".SBF" anywhere, in any case, gets sbficon.ico. Any other path passes the text after its
    ''' last dot to RegistryDefaultIcon.GetIconNew. For "C:\x.sbf.bak" the .SBF test wins, while
    ''' "C:\notes.txt" passes "txt".
    ''' </summary>
    Public Function AddTreeViewImages( _
            ByVal sItem As String, Optional bIsRootDir As Boolean = False) As Integer

        ' SHFILEINFO structure for information about the file

        Dim shfi As SHFILEINFO

        Try
            'initialize the shfi structure for use
            ' with SHGetFileInfo method
            shfi = New SHFILEINFO
            ' Pads the inline buffers to their declared lengths with null characters before the
            ' structure is marshalled.
            shfi.szDisplayName = New String(CChar(vbNullChar), MAX_PATH)
            shfi.szTypeName = New String(CChar(vbNullChar), 80)

            ' Get an icon for the specified file
            Dim hImg As IntPtr
            hImg = SHGetFileInfo(sItem, 0, shfi, _
                Marshal.SizeOf(shfi), _
                SHGFI_ICON Or SHGFI_SMALLICON)

            Dim myIcon As System.Drawing.Icon
            If (Not bIsRootDir) Then
                ' GetExtension returns "" for folders and for names without a dot suffix, so those
                ' share the generic icon.
                If (System.IO.Path.GetExtension(sItem) = "") Then
                    '
                    myIcon = System.Drawing.Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath + "\images\Generic-Green.ico")
                ElseIf (InStr(sItem.ToUpper, ".SBF") > 0) Then
                    myIcon = System.Drawing.Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath + "\images\sbficon.ico")
                Else
                    Dim rI As New RegIcon.RegistryDefaultIcon()
                    '
                    myIcon = rI.GetIconNew(Mid(sItem, InStrRev(sItem, ".") + 1))
                End If
            Else
                myIcon = System.Drawing.Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath + "\images\Schedule2.ico")
            End If

            ' add the new Icon to the ImageList
            ImageList1.Images.Add(myIcon)

            'increment the ImageIndex
            iImageIndex += 1
        Catch exp As Exception
            ' On any exception iImageIndex is not advanced and the node is pointed at index 0, the
            ' first image in the list.
            Return 0
        End Try

        'return the image index
        Return iImageIndex - 1

    End Function
    ''' <summary>
    ''' Reports whether an FTP file exists by asking the server for its timestamp, using the task's
    ''' username and password. Only the ActionNotTakenFileUnavailable status (FTP 550) yields False;
    ''' success or any other error yields True.
    ''' </summary>
    Private Function FTPFileExists(ByVal fileUri As String) As Boolean
        Try
            Dim sFTPServerName As String = ""
            Dim sFTPUsername As String = ""
            Dim sFTPPassword As String = ""
            '
            GetTaskFTPOptions(sFTPServerName, sFTPUsername, sFTPPassword)
            '
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(fileUri), FtpWebRequest)
            request.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)
            ' Asked by its time (MDTM), not its size: a server in ASCII mode refuses SIZE.
            request.Method = WebRequestMethods.Ftp.GetDateTimestamp
            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
        Catch ex As WebException
            Dim response As FtpWebResponse = DirectCast(ex.Response, FtpWebResponse)
            If FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                Return False
            End If
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Same pattern for a directory. A successful listing closes the response and returns True, the
    ''' "file unavailable" status returns False, and every other WebException returns True after
    ''' closing the response.
    ''' </summary>
    Private Function FTPDirExists(ByVal sDir As String) As Boolean
        Try
            Dim sFTPServerName As String = ""
            Dim sFTPUsername As String = ""
            Dim sFTPPassword As String = ""
            '
            GetTaskFTPOptions(sFTPServerName, sFTPUsername, sFTPPassword)
            '
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(sDir), FtpWebRequest)
            request.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)
            request.Method = WebRequestMethods.Ftp.ListDirectory
            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
            Dim responseStream As Stream = response.GetResponseStream()
            '
            responseStream.Close()
            response.Close()
            Dim filesRead As Integer = 0
        Catch ex As WebException
            Dim response As FtpWebResponse = DirectCast(ex.Response, FtpWebResponse)
            If response.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
                'File does not exist
                response.Close()
                Return False
            End If
            response.Close()
            Return True
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Scans every line of the task file and copies values from lines containing "FTPServer=",
    ''' "Username=" and "Password=" into the ByRef arguments. Each match overwrites the previous
    ''' one, so the last match wins, and Replace removes the key text wherever it appears:
    ''' "Username=backup" gives "backup". Any exception is swallowed, leaving the arguments as the
    ''' caller passed them.
    ''' </summary>
    Private Sub GetTaskFTPOptions(ByRef sFTPServerName As String, ByRef sFTPUsername As String, ByRef sFTPPassword As String)
        Try
            Dim sline As String = ""
            Dim srTask As StreamReader = New StreamReader(sTaskfile)
            '
            Do
                sline = srTask.ReadLine
                '
                If (InStr(sline, "FTPServer=") > 0) Then
                    sFTPServerName = sline.Replace("FTPServer=", "")
                End If
                '
                If (InStr(sline, "Username=") > 0) Then
                    sFTPUsername = sline.Replace("Username=", "")
                End If
                '
                If (InStr(sline, "Password=") > 0) Then
                    sFTPPassword = sline.Replace("Password=", "")
                End If
            Loop Until srTask.EndOfStream
            '
            srTask.Close()
            srTask.Dispose()
            srTask = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub historydate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' we save the width and the Height the next time the form load
        '
        HISTORY_WIDTH = Me.Width
        HISTORY_HEIGHT = Me.Height
        '
        FadeOut(Me)
    End Sub

    ''' <summary>
    ''' Keeps the four buttons three pixels below the top of TableLayoutPanel1 whenever the form is
    ''' resized.
    ''' </summary>
    Private Sub historydate_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        btnExpandAll.Top = TableLayoutPanel1.Top + 3
        btnCollapseAll.Top = TableLayoutPanel1.Top + 3
        '
        btnDeleteFromHistory.Top = TableLayoutPanel1.Top + 3
        '
        btnClearHistory.Top = TableLayoutPanel1.Top + 3
    End Sub

    ''' <summary>
    ''' Looks only at top-level nodes and compares text exactly, case included. On a hit, n receives
    ''' the first matching root; on a miss, n is left as it was passed.
    ''' </summary>
    Private Function ExistsItemITreeView(ByVal sItem As String, ByRef n As TreeNode) As Boolean
        For Each NodeEx As TreeNode In tvBackupDate.Nodes
            If (NodeEx.Text = sItem) Then
                n = NodeEx

                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Rebuilds SelectedDates from the check boxes. A checked root yields one entry joining all its
    ''' checked children: with "R" checked and children a and b checked, the entry is
    ''' "R#@$@#a*@!*b*@!*". A checked root whose children are all unchecked still adds "R#@$@#".
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        '
        arSelectedDates.Clear()
        '
        For Each rn As TreeNode In tvBackupDate.Nodes
            If (rn.Checked) Then
                ' It means that user wants to keep this backup date
                Dim sChildren As String = ""
                '
                For Each childnode As TreeNode In rn.Nodes
                    If (childnode.Checked) Then
                        ' InStr gives 0 for a node with no Tag, so untagged children take the Else
                        ' branch. A tagged child's text and Tag rejoin as "path*INITIAL_DIR*dir",
                        ' the form read from the file.
                        If (InStr(childnode.Tag, "*INITIAL_DIR*") > 0) Then
                            sChildren &= childnode.Text & childnode.Tag & "*@!*"
                        Else
                            sChildren = sChildren & childnode.Text & "*@!*"
                        End If
                    End If
                Next
                '
                arSelectedDates.Add(rn.Text + "#@$@#" + sChildren)
            Else
                For Each childnode As TreeNode In rn.Nodes
                    If (childnode.Checked) Then
                        Dim groupnode As String = ""
                        '
                        If (InStr(childnode.Tag, "*INITIAL_DIR*") > 0) Then
                            groupnode &= childnode.Text & childnode.Tag & "*@!*"
                        Else
                            groupnode &= childnode.Text & "*@!*"
                        End If
                        ' Each checked child of an unchecked root becomes its own entry; with "R"
                        ' unchecked and only b checked, the entry is "R#@$@#b*@!*". One root can
                        ' therefore appear in several entries.
                        arSelectedDates.Add(rn.Text + "#@$@#" + groupnode)
                    End If
                Next
            End If
        Next
        '
        Me.Close()
    End Sub
    ''' <summary>
    ''' Swaps the button's background bitmap from the images folder: the pressed image on a left
    ''' click, the hover image on hover and the plain one on leave. Every other button below repeats
    ''' this trio.
    ''' </summary>
    Private Sub OK_Button_MouseDown(sender As Object, e As MouseEventArgs) Handles OK_Button.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub OK_Button_MouseHover(sender As Object, e As EventArgs) Handles OK_Button.MouseHover
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousehover.bmp")
    End Sub
    Private Sub OK_Button_MouseLeave(sender As Object, e As EventArgs) Handles OK_Button.MouseLeave
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Leaves SelectedDates untouched, so the caller sees whatever the list already held.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        Me.Close()
    End Sub
    Private Sub Cancel_Button_MouseDown(sender As Object, e As MouseEventArgs) Handles Cancel_Button.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub Cancel_Button_MouseHover(sender As Object, e As EventArgs) Handles Cancel_Button.MouseHover
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousehover.bmp")
    End Sub
    Private Sub Cancel_Button_MouseLeave(sender As Object, e As EventArgs) Handles Cancel_Button.MouseLeave
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Checking or unchecking a root copies its state to every child. Each child change raises
    ''' AfterCheck again at level 1, which does nothing, so the cascade stops there. Checking a
    ''' child never changes its root.
    ''' </summary>
    Private Sub tvBackupDate_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvBackupDate.AfterCheck
        If (e.Node.Level = 0) Then
            For Each rn As TreeNode In e.Node.Nodes
                rn.Checked = e.Node.Checked
            Next
        ElseIf (e.Node.Level = 1) Then
        End If
    End Sub

    Private Sub btnExpandAll_Click(sender As Object, e As EventArgs) Handles btnExpandAll.Click
        ' Expanding, and likewise collapsing below, is skipped on an empty tree.
        If (tvBackupDate.Nodes.Count <= 0) Then
            '
            Exit Sub
        End If
        ' 
        tvBackupDate.ExpandAll()
    End Sub
    Private Sub btnExpandAll_MouseDown(sender As Object, e As MouseEventArgs) Handles btnExpandAll.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            btnExpandAll.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnExpandAll_MouseHover(sender As Object, e As EventArgs) Handles btnExpandAll.MouseHover
        btnExpandAll.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnExpandAll_MouseLeave(sender As Object, e As EventArgs) Handles btnExpandAll.MouseLeave
        btnExpandAll.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnback.bmp")
    End Sub

    Private Sub btnCollapseAll_Click(sender As Object, e As EventArgs) Handles btnCollapseAll.Click
        If (tvBackupDate.Nodes.Count <= 0) Then
            ' 
            Exit Sub
        End If
        '
        tvBackupDate.CollapseAll()
    End Sub
    Private Sub btnCollapseAll_MouseDown(sender As Object, e As MouseEventArgs) Handles btnCollapseAll.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            btnCollapseAll.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnCollapseAll_MouseHover(sender As Object, e As EventArgs) Handles btnCollapseAll.MouseHover
        btnCollapseAll.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnCollapseAll_MouseLeave(sender As Object, e As EventArgs) Handles btnCollapseAll.MouseLeave
        btnCollapseAll.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Deletes the currently selected node's records from the task file, not the checked ones, then
    ''' updates the tree and reloads the task list. Any exception is swallowed and silently skips
    ''' the remaining steps.
    ''' </summary>
    Private Sub btnDeleteFromHistory_Click(sender As Object, e As EventArgs) Handles btnDeleteFromHistory.Click
        Try
            If (tvBackupDate.Nodes.Count <= 0) Then
                Exit Sub
            End If
            ' Even the root node is not checked, but the children nodes whose are checked should be keep in history
            '
            For Each rn As TreeNode In tvBackupDate.Nodes
                If (rn.Checked) Then
                Else
                    For Each childnode As TreeNode In rn.Nodes
                        If (childnode.Checked) Then
                        Else
                        End If
                    Next
                End If
            Next
            '
            Dim sDel As String = ""
            ' Nothing is deleted unless a node is selected and CopyFileData returns at least one
            ' line.
            Dim curNode As TreeNode = tvBackupDate.SelectedNode
            '
            If (IsNothing(curNode)) Then
                Exit Sub
            End If
            '
            Dim ar As ArrayList = CopyFileData(sTaskfile)
            If (IsNothing(ar) OrElse ar.Count <= 0) Then
                Exit Sub
            End If
            '
            If (curNode.Level = 0) Then
                For Each rn As TreeNode In curNode.Nodes
                    ' Rebuilds each record as stored: root, "*@!*", path and Tag, then "#@$@#", as
                    ' in "R*@!*C:\a.txt*INITIAL_DIR*C:\#@$@#". For a root, all its children are
                    ' joined in tree order and removed as one substring, so that substring matches
                    ' only when those records lie next to each other in that order.
                    sDel &= curNode.Text & "*@!*" & rn.Text & rn.Tag & "#@$@#"
                Next
            ElseIf (curNode.Level = 1) Then
                sDel &= curNode.Parent.Text & "*@!*" & curNode.Text & curNode.Tag & "#@$@#"
            End If
            '
            Dim sWriter As StreamWriter = New StreamWriter(sTaskfile, False, Encoding.UTF8)
            '
            For Each sline As String In ar
                ' Every line from ar is written back in UTF-8, overwriting the file, and only
                ' lines that mention "HISTORY" in any case are edited.
                If (InStr(sline.ToUpper, "HISTORY") > 0) Then
                    If (InStr(sline.ToUpper, sDel.ToUpper) > 0) Then
                        sline = sline.Replace(sDel, "")
                    End If
                End If
                sWriter.WriteLine(sline.ToString)
            Next
            '
            sWriter.Close()
            sWriter.Dispose()
            sWriter = Nothing
            '
            '
            ' Refresh the TreeView
            If (curNode.Level = 0) Then
                '
                tvBackupDate.Nodes.Remove(curNode)
            ElseIf (curNode.Level() = 1) Then
                ' Removing a root's only child removes the root as well, so no empty root is left
                ' in the tree.
                If (curNode.Parent.Nodes.Count = 1) Then
                    tvBackupDate.Nodes.Remove(curNode.Parent)
                Else
                    tvBackupDate.Nodes.Remove(curNode)
                End If
            End If
            ' refresh the tasks
            ReloadTasksListView()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnDeleteFromHistory_MouseDown(sender As Object, e As MouseEventArgs) Handles btnDeleteFromHistory.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            btnDeleteFromHistory.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnDeleteFromHistory_MouseHover(sender As Object, e As EventArgs) Handles btnDeleteFromHistory.MouseHover
        btnDeleteFromHistory.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnDeleteFromHistory_MouseLeave(sender As Object, e As EventArgs) Handles btnDeleteFromHistory.MouseLeave
        btnDeleteFromHistory.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Clears the whole history. Lines are written back until the first one containing "HISTORY" in
    ''' any case; that line and every line after it are dropped. The tree is then emptied and the
    ''' task list reloaded, and any exception is swallowed.
    ''' </summary>
    Private Sub btnClearHistory_Click(sender As Object, e As EventArgs) Handles btnClearHistory.Click
        Try
            If (tvBackupDate.Nodes.Count <= 0) Then
                Exit Sub
            End If
            '
            Dim ar As ArrayList = CopyFileData(sTaskfile)
            If (IsNothing(ar) OrElse ar.Count <= 0) Then
                Exit Sub
            End If
            '
            Dim sWriter As StreamWriter = New StreamWriter(sTaskfile, False, Encoding.UTF8)
            '
            For Each sline As String In ar
                ' For the lines A, B, "HISTORY=...", C, the rewritten file holds only A and B.
                If (InStr(sline.ToUpper, "HISTORY") > 0) Then
                    Exit For
                Else
                    sWriter.WriteLine(sline.ToString)
                End If
            Next
            '
            sWriter.Close()
            sWriter.Dispose()
            sWriter = Nothing
            '
            tvBackupDate.Nodes.Clear()
            ' refresh the tasks
            ReloadTasksListView()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnClearHistory_MouseDown(sender As Object, e As MouseEventArgs) Handles btnClearHistory.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            btnClearHistory.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnClearHistory_MouseHover(sender As Object, e As EventArgs) Handles btnClearHistory.MouseHover
        btnClearHistory.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnClearHistory_MouseLeave(sender As Object, e As EventArgs) Handles btnClearHistory.MouseLeave
        btnClearHistory.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath + "/images/btnback.bmp")
    End Sub
End Class
