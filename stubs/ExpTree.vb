' Stand-in for the ExpTreeLib control library: ExpTree, a tree of this machine's folders and files
' (Desktop > My Computer > drives > folders > files) with check boxes, and CShItem, the item each
' node carries in its Tag. Only the members that ServerBackup uses.
Imports System.Collections.Generic

Namespace ExpTreeLib

    ''' <summary>
    ''' A TreeView of the real file system. The root is the Desktop; its children are My Computer,
    ''' the user's home folder and the files of the desktop folder. My Computer holds the drives
    ''' (on Linux the one root "/"). A folder's children are read when it is first expanded.
    ''' Each node's Name and Text are the item's DisplayName and its Tag is the CShItem.
    ''' </summary>
    Public Class ExpTree
        Inherits UserControl

        Public Enum StartDir
            Desktop = 0
        End Enum

        Private WithEvents tvFolders As New TreeView
        Private eStartDir As StartDir = StartDir.Desktop
        Private bShowMyNetworkPlaces As Boolean = True
        Private bFillingTree As Boolean = False

        Public Event ExpTreeNodeSelected(ByVal SelPath As String, ByVal Item As CShItem)
        Public Event TreeAfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Public Event TreeDrawNode(ByVal sender As Object, ByVal e As DrawTreeNodeEventArgs)
        Public Event TreeBeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
        Public Event TreeAfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Public Event TreeAfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Public Event StartUpDirectoryChanged(ByVal newVal As StartDir)

        Public Sub New()
            tvFolders.Dock = DockStyle.Fill
            tvFolders.HideSelection = False
            Controls.Add(tvFolders)
            FillTree()
        End Sub

#Region "Properties"

        Public Property DrawMode() As TreeViewDrawMode
            Get
                Return tvFolders.DrawMode
            End Get
            Set(ByVal value As TreeViewDrawMode)
                tvFolders.DrawMode = value
            End Set
        End Property

        Public Property ShowCheckBoxes() As Boolean
            Get
                Return tvFolders.CheckBoxes
            End Get
            Set(ByVal value As Boolean)
                tvFolders.CheckBoxes = value
            End Set
        End Property

        Public Property ShowRootLines() As Boolean
            Get
                Return tvFolders.ShowRootLines
            End Get
            Set(ByVal value As Boolean)
                tvFolders.ShowRootLines = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as set. There is no shell network neighbourhood to browse here, so the tree has
        ''' no My Network Places node.
        ''' </summary>
        Public Property ShowMyNetworkPlaces() As Boolean
            Get
                Return bShowMyNetworkPlaces
            End Get
            Set(ByVal value As Boolean)
                bShowMyNetworkPlaces = value
            End Set
        End Property

        ''' <summary>
        ''' Setting it (even to the same value) rebuilds the tree from its root, all unchecked and
        ''' collapsed below the root.
        ''' </summary>
        Public Property StartUpDirectory() As StartDir
            Get
                Return eStartDir
            End Get
            Set(ByVal value As StartDir)
                eStartDir = value
                FillTree()
                RaiseEvent StartUpDirectoryChanged(value)
            End Set
        End Property

        Public ReadOnly Property TreeNodes() As TreeNodeCollection
            Get
                Return tvFolders.Nodes
            End Get
        End Property

#End Region

#Region "Nodes"

        Private Sub FillTree()
            bFillingTree = True
            tvFolders.BeginUpdate()
            Try
                tvFolders.Nodes.Clear()
                Dim nRoot As TreeNode = MakeNode(CShItem.GetDesktop())
                tvFolders.Nodes.Add(nRoot)
                LoadChildren(nRoot)
                nRoot.Expand()
            Catch ex As Exception
            End Try
            tvFolders.EndUpdate()
            bFillingTree = False
        End Sub

        ''' <summary>
        ''' A folder gets one placeholder child (no Tag) so that it shows as expandable; the
        ''' placeholder is replaced by the real children when the folder is first expanded.
        ''' </summary>
        Private Function MakeNode(ByVal item As CShItem) As TreeNode
            Dim node As New TreeNode(item.DisplayName)
            node.Name = item.DisplayName
            node.Tag = item
            If item.IsFolder Then node.Nodes.Add(New TreeNode(""))
            Return node
        End Function

        Private Sub LoadChildren(ByVal node As TreeNode)
            If node.Nodes.Count <> 1 OrElse node.Nodes(0).Tag IsNot Nothing Then Exit Sub
            node.Nodes.Clear()
            For Each item As CShItem In CType(node.Tag, CShItem).GetItems()
                Dim nChild As TreeNode = MakeNode(item)
                ' Not yet in the tree, so this raises no AfterCheck.
                nChild.Checked = node.Checked
                node.Nodes.Add(nChild)
            Next
        End Sub

#End Region

#Region "TreeView events"

        Private Sub tvFolders_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles tvFolders.BeforeExpand
            Try
                Cursor.Current = Cursors.WaitCursor
                LoadChildren(e.Node)
            Catch ex As Exception
            End Try
            Cursor.Current = Cursors.Default
            ' The children are in place before the callers see the event.
            If Not bFillingTree Then RaiseEvent TreeBeforeExpand(tvFolders, e)
        End Sub

        Private Sub tvFolders_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvFolders.AfterExpand
            If Not bFillingTree Then RaiseEvent TreeAfterExpand(tvFolders, e)
        End Sub

        Private Sub tvFolders_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvFolders.AfterCheck
            RaiseEvent TreeAfterCheck(tvFolders, e)
        End Sub

        Private Sub tvFolders_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvFolders.AfterSelect
            Dim item As CShItem = TryCast(e.Node.Tag, CShItem)
            If item IsNot Nothing Then RaiseEvent ExpTreeNodeSelected(item.Path, item)
            RaiseEvent TreeAfterSelect(tvFolders, e)
        End Sub

        Private Sub tvFolders_DrawNode(ByVal sender As Object, ByVal e As DrawTreeNodeEventArgs) Handles tvFolders.DrawNode
            ' With nobody drawing, the TreeView draws the node itself.
            If TreeDrawNodeEvent Is Nothing Then
                e.DrawDefault = True
            Else
                RaiseEvent TreeDrawNode(tvFolders, e)
            End If
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' One item of the tree: the Desktop, My Computer, a drive, a folder or a file.
    ''' </summary>
    Public Class CShItem

        ' My Computer has no folder of its own; its path is its Windows shell name.
        Private Const MY_COMPUTER_PATH As String = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"

        Private sPath As String
        Private sDisplayName As String
        Private objParent As CShItem
        Private bIsFolder As Boolean
        Private bIsFileSystem As Boolean
        Private bIsDisk As Boolean
        Private bIsRemovable As Boolean

        Friend Sub New(ByVal sItemPath As String, ByVal sName As String, ByVal parentItem As CShItem, _
                       ByVal bFolder As Boolean, ByVal bFileSystem As Boolean, _
                       Optional ByVal bDisk As Boolean = False, Optional ByVal bRemovable As Boolean = False)
            sPath = sItemPath
            sDisplayName = sName
            objParent = parentItem
            bIsFolder = bFolder
            bIsFileSystem = bFileSystem
            bIsDisk = bDisk
            bIsRemovable = bRemovable
        End Sub

#Region "Properties"

        Public Shared ReadOnly Property strMyComputer() As String
            Get
                Return "My Computer"
            End Get
        End Property

        Public Shared ReadOnly Property DesktopDirectoryPath() As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End Get
        End Property

        Public ReadOnly Property Path() As String
            Get
                Return sPath
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return sDisplayName
            End Get
        End Property

        Public ReadOnly Property IsFolder() As Boolean
            Get
                Return bIsFolder
            End Get
        End Property

        Public ReadOnly Property IsFileSystem() As Boolean
            Get
                Return bIsFileSystem
            End Get
        End Property

        Public ReadOnly Property IsDisk() As Boolean
            Get
                Return bIsDisk
            End Get
        End Property

        Public ReadOnly Property IsRemovable() As Boolean
            Get
                Return bIsRemovable
            End Get
        End Property

        Public ReadOnly Property CanCopy() As Boolean
            Get
                Return bIsFileSystem
            End Get
        End Property

        ''' <summary>Nothing for the Desktop, the root.</summary>
        Public ReadOnly Property Parent() As CShItem
            Get
                Return objParent
            End Get
        End Property

#End Region

        Friend Shared Function GetDesktop() As CShItem
            Return New CShItem(DesktopDirectoryPath, "Desktop", Nothing, True, True)
        End Function

        ''' <summary>
        ''' The children of this item: for the Desktop My Computer, the home folder and the desktop
        ''' folder's contents; for My Computer the drives; for a folder its folders then its files,
        ''' each sorted by name, hidden ones left out. Unreadable folders give no children.
        ''' </summary>
        Friend Function GetItems() As List(Of CShItem)
            Dim arItems As New List(Of CShItem)
            Try
                If sPath = MY_COMPUTER_PATH Then
                    Dim arDrives() As DriveInfo
                    If IO.Path.DirectorySeparatorChar = "/"c Then
                        arDrives = New DriveInfo() {New DriveInfo("/")}
                    Else
                        arDrives = DriveInfo.GetDrives()
                    End If
                    For Each dsk As DriveInfo In arDrives
                        Dim sName As String = "/"
                        If dsk.Name <> "/" Then
                            Dim sLabel As String = ""
                            If dsk.IsReady Then sLabel = dsk.VolumeLabel
                            If sLabel = "" Then sLabel = "Local Disk"
                            sName = sLabel & " (" & dsk.Name.TrimEnd("\"c) & ")"
                        End If
                        arItems.Add(New CShItem(dsk.Name, sName, Me, True, True, True, _
                                                dsk.DriveType = DriveType.Removable Or dsk.DriveType = DriveType.CDRom))
                    Next
                    Return arItems
                End If

                If objParent Is Nothing Then
                    arItems.Add(New CShItem(MY_COMPUTER_PATH, strMyComputer, Me, True, False))
                    Dim sHome As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                    If sHome <> "" AndAlso sHome <> sPath AndAlso Directory.Exists(sHome) Then
                        arItems.Add(New CShItem(sHome, IO.Path.GetFileName(sHome), Me, True, True))
                    End If
                End If

                If Not bIsFolder OrElse Not Directory.Exists(sPath) Then Return arItems

                Dim dir As New DirectoryInfo(sPath)
                Dim arDirs() As DirectoryInfo = dir.GetDirectories()
                Array.Sort(arDirs, Function(a, b) String.Compare(a.Name, b.Name, True))
                For Each d As DirectoryInfo In arDirs
                    If Not IsHidden(d) Then arItems.Add(New CShItem(d.FullName, d.Name, Me, True, True))
                Next
                Dim arFiles() As FileInfo = dir.GetFiles()
                Array.Sort(arFiles, Function(a, b) String.Compare(a.Name, b.Name, True))
                For Each f As FileInfo In arFiles
                    If Not IsHidden(f) Then arItems.Add(New CShItem(f.FullName, f.Name, Me, False, True))
                Next
            Catch ex As Exception
            End Try
            Return arItems
        End Function

        Private Shared Function IsHidden(ByVal fsi As FileSystemInfo) As Boolean
            Try
                Return (fsi.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
