' Provides the browsing and option side of the backup task editor form: a shell folder tree where
' folders are checked for backup, a list of the files in the selected folder, and the task option
' controls. Selecting a tree node starts a background thread that reads the folder's files and
' passes the built items back through Invoke, where a result for a folder no longer selected is
' dropped. Checking a node pushes the check down to its descendants and up to its ancestors;
' bStartChecking stays set during this so the handler's own changes do not re-enter it. The
' handler then rebuilds lvAddedData from the shared AddedItems list. Most option handlers only set
' bModified, and skip it while bFirstAppOpen is set so that loading a task does not count as an
' edit.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports ConTask
Imports System.Drawing.Text
Imports ServerBackup.Form1
Imports ExpTreeLib

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Searches nodeItems depth first for the node whose text equals CShItem.strMyComputer. Once it
    ''' is found, the node is expanded, sItem is split into path parts, and the parts go to
    ''' SearchNode with iFoundNode reset. For example, "C:\Data\Logs" becomes {"C:", "Data",
    ''' "Logs"}. The method returns Nothing when no such node exists at any level. Any exception is
    ''' swallowed, and the method then returns whatever selNode held at that moment.
    ''' </summary>
    Private Function FindInMyComputerNodes(ByVal sItem As String, ByVal nodeItems As TreeNodeCollection, Optional ByVal bFound As Boolean = False) As TreeNode
        Dim myComputerStr As String = CShItem.strMyComputer
        Dim myComputerNode As TreeNode = Nothing
        Dim selNode As TreeNode = Nothing

        Try
            For Each nd As TreeNode In nodeItems
                If nd.Text = myComputerStr Then
                    myComputerNode = nd
                    bFound = True
                    Exit For
                Else
                    ' bFound is passed ByVal, so a match found below this level comes back as
                    ' the returned node.
                    selNode = FindInMyComputerNodes(sItem, nd.Nodes, bFound)
                    If Not IsNothing(selNode) Then Return selNode
                End If
            Next
            ' bFound is True only when My Computer sits directly in this collection. Deeper
            ' matches have already returned from the loop.
            If bFound Then
                myComputerNode.Expand()

                Dim result() As String

                ' A trailing separator leaves an empty last part. For example, "C:\Data\" gives
                ' {"C:", "Data", ""}. That empty part lets SearchNode stop at "Data" instead of
                ' looking for one more level.
                result = Split(sItem, "\")
                ' A Linux path ("/home/u/x") starts at the root drive node, named "/".
                If sItem.StartsWith("/") Then result = Split(sItem, "/") : result(0) = "/"
                Dim nNodes() = myComputerNode.Nodes.Find(result(0) & "\", True)

                If Not IsNothing(myComputerNode.Tag) Then
                    Dim sDir As String = CType(myComputerNode.Tag, CShItem).Path
                    If sDir.EndsWith("\") Then sDir.Replace("\", "")

                    ' iFoundNode counts the path parts matched so far and is shared across the
                    ' SearchNode recursion. Without this reset, a count left from an earlier
                    ' search would make SearchNode read the wrong part or stop too early.
                    iFoundNode = 0
                    selNode = SearchNode(result(0), myComputerNode, result, False)
                    If Not IsNothing(selNode) Then Return selNode
                End If
            End If
        Catch ex As Exception
        End Try

        Return selNode
    End Function

    ''' <summary>
    ''' Expands nodeItem, finds a child matching sText, adds one to iFoundNode, and recurses into
    ''' the first match with the next part, sAr(iFoundNode). It returns once every part is matched
    ''' or the next part is empty. When no child matches, reading foundNodes(0) throws, the
    ''' exception is caught, and Nothing comes back. Trace for {"C:", "Data"}: the "C:" match makes
    ''' the count 1, the "Data" match makes it 2, which equals the length, so the "Data" node is
    ''' returned.
    ''' </summary>
    Private Function SearchNode(ByVal sText As String, ByVal nodeItem As TreeNode, sAr() As String, _
                                Optional ByVal bSearchesNetwork As Boolean = False) As TreeNode
        Dim foundNodes() As TreeNode = Nothing
        Dim foundChildNode As TreeNode = Nothing
        Dim bIsFullPath As Boolean = False

        Try
            ' Expanding first makes the explorer tree load the node's children, so they are
            ' present before they are searched.
            nodeItem.Expand()

            sText = Trim(sText)

            ' A part with a colon and more than one character, such as "C:", is treated as a
            ' drive. Drive nodes are matched by substring because a drive node's text may hold
            ' more than the bare drive letter.
            If InStr(sText, ":") > 0 And sText.Length > 1 Then
                bIsFullPath = True
            End If

            If bIsFullPath Then
                For Each nd As TreeNode In nodeItem.Nodes
                    If InStr(nd.Text, sText) Then
                        ' TreeNodeCollection.Find matches node Name keys. With True as the second
                        ' argument, it searches every descendant, not only the direct children.
                        foundNodes = nodeItem.Nodes.Find(nd.Text, True)
                        iFoundNode += 1
                        Exit For
                    End If
                Next
            Else
                foundNodes = nodeItem.Nodes.Find(sText, True)
                ' When the key lookup gives nothing, each child is matched on the last segment of
                ' its shell path, ignoring case. For example, the child with path "C:\Data"
                ' matches the part "data".
                If IsNothing(foundNodes) Or foundNodes.Length = 0 Then
                    For Each nd As TreeNode In nodeItem.Nodes
                        Dim tvItem As CShItem = CType(nd.Tag, CShItem)
                        Dim sPath As String = Path.GetFileName(tvItem.Path)
                        ' In a network search, the leading "\\" of a UNC part is removed so the
                        ' part can equal a share's last path segment.
                        If bSearchesNetwork AndAlso sText.StartsWith("\\") Then sText = sText.Replace("\\", "")
                        If sPath.ToUpper = sText.ToUpper Then
                            foundNodes = nodeItem.Nodes.Find(tvItem.DisplayName, True)
                            iFoundNode += 1
                            Exit For
                        End If
                    Next
                Else
                    ' The key lookup found the part directly, so it counts as matched.
                    iFoundNode += 1
                End If
            End If

            ' Every part is matched, so the first node found for the last part is the result.
            If iFoundNode = sAr.Length Then
                foundChildNode = foundNodes(0)
                Return foundChildNode
            ElseIf iFoundNode < sAr.Length And sAr(iFoundNode) = "" Then
                foundChildNode = foundNodes(0)
                Return foundChildNode
            End If

            ' Descends one level. sAr(iFoundNode) is the first part not yet matched, because the
            ' counter was raised above.
            foundChildNode = SearchNode(sAr(iFoundNode), foundNodes(0), sAr, False)
        Catch ex As Exception
        End Try
        Return foundChildNode
    End Function

    Private Sub ToolStripButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonClear.Click
        ClearControls()
    End Sub

    Private Sub ClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        ClearControls()
    End Sub

    ''' <summary>
    ''' Resets the form to a blank task. For a task that is not new, each field is compared with its
    ''' empty value before it is cleared, and any filled field sets bAsk4Save so the user can be
    ''' asked to save. For that reason every comparison must come before its assignment. Setting
    ''' controls here fires their change handlers, which may set bModified, so that flag is cleared
    ''' last.
    ''' </summary>
    Private Sub ClearControls()
        Text = "Manage Tasks"
        TreeView.StartUpDirectory = ExpTree.StartDir.Desktop
        lvAddedData.Items.Clear()
        ListView.Items.Clear()

        SELECTED_TASK_FILE = ""

        If Not bIsNewTask Then If txtTaskName.Text <> "" Then bAsk4Save = True
        txtTaskName.Text = ""

        If Not bIsNewTask Then If txtBackupTo.Text <> "" Then bAsk4Save = True
        txtBackupTo.Text = ""

        If Not bIsNewTask Then If txtFTPServer.Text <> "ftp://" Then bAsk4Save = True
        txtFTPServer.Text = "ftp://"

        If Not bIsNewTask Then If txtExcludeExt.Text <> "" Then bAsk4Save = True
        txtExcludeExt.Text = ""

        If Not bIsNewTask Then If txtExcludeFiles.Text <> "" Then bAsk4Save = True
        txtExcludeFiles.Text = ""

        If Not bIsNewTask Then If lvSchedules.Items.Count > 0 Then bAsk4Save = True
        lvSchedules.Items.Clear()

        ' Index 0 is the default choice, so only a later index counts as a change.
        If Not bIsNewTask Then If cbTaskEnabled.SelectedIndex > 0 Then bAsk4Save = True
        cbTaskEnabled.SelectedIndex = 0

        If Not bIsNewTask Then If txtOutputFileFormat.Text <> "" Then bAsk4Save = True
        txtOutputFileFormat.Text = "Filename%_%Datetime"


        cbCompressionLevel.SelectedIndex = 1

        ' txtTaskName was emptied above, so this trimmed copy is empty as well.
        txtOutputFileFormat.Text = Trim(txtTaskName.Text)

        chkIgnoreHiddenFiles.Checked = False
        chkIgnoreSystemFiles.Checked = False
        chkIgnoreReadOnlyFiles.Checked = False
        chkIgnoreCompressedFiles.Checked = False
        chkIgnoreTempFiles.Checked = False

        rbUseCompression.Checked = True
        chkDelWhenFinished.Checked = False
        chkOnErrorAbortDelete.Checked = False

        cbDelLogFileAfter.SelectedIndex = 0

        rbIncremental.Checked = True
        chkAutoWatch.Checked = True
        rbRunOneTimeOnly.Checked = True
        lvSchedules.Items.Clear()
        chkRetryIfFailed.Checked = True
        udRetryIfFailed.Value = 30
        cbRetryIfFailedMinsHours.SelectedIndex = 0
        chkWakeUp.Checked = False
        ' AddedItems is the list that AddRemoveListViewAddedData shows in lvAddedData. Clearing it
        ' here keeps the next rebuild of that list empty.
        AddedItems.Clear() 'Data for the ListView
        bModified = False
    End Sub

    Private Sub SaveTaskAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveTaskAsToolStripMenuItem.Click
        SaveTaskAs()
    End Sub

    Private Sub ToolStripButtonSaveTaskAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveTaskAs.Click
        SaveTaskAs()
    End Sub

    ''' <summary>
    ''' Unlike most handlers, this one sets bModified without checking bFirstAppOpen.
    ''' </summary>
    Private Sub txtTaskName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTaskName.KeyPress
        bModified = True
    End Sub

    Private Sub dtRunTaskAt_ValueChanged(sender As Object, e As EventArgs)
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub cbRunEvery_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub txtBackupTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBackupTo.KeyDown
        bModified = True
    End Sub

    Private Sub cbOutputFileFormat_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub cbTaskEnabled_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTaskEnabled.SelectedIndexChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbFolders_CheckedChanged(sender As Object, e As EventArgs)
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbFiles_CheckedChanged(sender As Object, e As EventArgs)
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbUseCompression_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUseCompression.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub chkDelWhenFinished_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDelWhenFinished.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        ' The abort-on-error option applies only to deleting when finished, so it is usable only
        ' while that box is checked.
        If chkDelWhenFinished.Checked Then chkOnErrorAbortDelete.Enabled = True Else chkOnErrorAbortDelete.Enabled = False
    End Sub

    Private Sub chkOnErrorAbortDelete_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOnErrorAbortDelete.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub chkIgnoreHiddenFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreHiddenFiles.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub chkIgnoreSystemFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreSystemFiles.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub chkIgnoreReadOnlyFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreReadOnlyFiles.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub chkIgnoreCompressedFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreCompressedFiles.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub chkIgnoreTempFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreTempFiles.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    ''' <summary>
    ''' Sets every node in treeNodes, and each of their descendants, to nodeChecked. bStartChecking
    ''' is raised first because each Checked assignment fires TreeAfterCheck, which then returns at
    ''' once; the caller lowers the flag again. Only the first node of the whole walk checks its
    ''' siblings and ancestors, because firstopen is ByVal, becomes False after that node, and is
    ''' passed on to the recursion. If either scan finds nothing checked, the ancestors above that
    ''' node's parent are set too.
    ''' </summary>
    Private Sub CheckUncheckSubNodes(ByVal treeCheckedItem As Integer, ByVal nodeChecked As Boolean, ByVal treeNodes As TreeNodeCollection, Optional ByVal firstopen As Boolean = True)
        bStartChecking = True

        For Each nd As TreeNode In treeNodes
            nd.Checked = nodeChecked
            If firstopen Then
                Dim bCheckPrevNodes As Boolean = IsPreviousNodesChecked(nd)
                Dim bCheckNextNodes As Boolean = IsNextNodesChecked(nd)
                If Not bCheckPrevNodes Or Not bCheckNextNodes Then
                    CheckUncheckParentNodes(nodeChecked, nd.Parent)
                End If
                firstopen = False
            End If
            CheckUncheckSubNodes(treeCheckedItem, nodeChecked, nd.Nodes, firstopen)
        Next
    End Sub

    ''' <summary>
    ''' Sets each ancestor of node, starting at its parent and going up to the root, to nodeChecked.
    ''' The node itself is left as it is. If node is Nothing, On Error Resume Next skips the failed
    ''' read, pNode stays Nothing, and the method returns.
    ''' </summary>
    Private Sub CheckUncheckParentNodes(ByVal nodeChecked As Boolean, ByVal node As TreeNode)
        On Error Resume Next
        Dim pNode As TreeNode = node.Parent
        If pNode Is Nothing Then Return
        pNode.Checked = nodeChecked

        CheckUncheckParentNodes(nodeChecked, pNode)
    End Sub

    ''' <summary>
    ''' Walks back through the earlier siblings of node one by one. After the first sibling, it
    ''' climbs through the parent, grandparent and further ancestors. It returns True at the first
    ''' checked node it meets and False when the walk runs out. Once bSearchParent is True, only
    ''' parents are followed.
    ''' </summary>
    Private Function IsPreviousNodesChecked(ByVal node As TreeNode, Optional ByVal bSearchParent As Boolean = False) As Boolean
        On Error Resume Next
        Dim tNode As TreeNode

        If Not bSearchParent And node.PrevNode IsNot Nothing Then
            tNode = node.PrevNode
        Else
            tNode = node.Parent
            bSearchParent = True
        End If

        If tNode Is Nothing Then Return False
        If tNode.Checked Then Return True

        Dim bChecked As Boolean = IsPreviousNodesChecked(tNode, bSearchParent)
        Return bChecked
    End Function

    ''' <summary>
    ''' Mirrors IsPreviousNodesChecked, but it walks forward through the later siblings before
    ''' climbing through the ancestors.
    ''' </summary>
    Private Function IsNextNodesChecked(ByVal node As TreeNode, Optional ByVal bSearchParent As Boolean = False) As Boolean
        On Error Resume Next
        Dim tNode As TreeNode

        If Not bSearchParent And node.NextNode IsNot Nothing Then
            tNode = node.NextNode
        Else
            tNode = node.Parent
            bSearchParent = True
        End If

        If tNode Is Nothing Then Return False
        If tNode.Checked Then Return True

        Dim bChecked As Boolean = IsNextNodesChecked(tNode, bSearchParent)
        Return bChecked
    End Function

    ''' <summary>
    ''' Records the selected path and starts listing its files. It then fills status panels 1 and 2
    ''' with a name and with details. Drives show size and type, folders show creation time and
    ''' attributes, and anything else shows only its display name. Nothing runs while the tree is
    ''' being cleared or first loaded.
    ''' </summary>
    Private Sub TreeView_ExpTreeNodeSelected(ByVal SelPath As String, ByVal Item As CShItem) Handles TreeView.ExpTreeNodeSelected
        If bIsClearingTree Then Exit Sub

        Try
            If Not bFirstAppOpen Then 'During Treeview load at first execute do not allow this code to be executed       
                ' ShowFilesMethod reads these fields on its thread, so they must be set before the
                ' thread starts.
                trdShowFilesMethodPathName = SelPath
                trdShowFilesMethodCSI = Item
                ThreadListViewShowFiles()

                sSelectedTreeNode = SelPath

                If Item.IsDisk Then
                    Dim dsk As New System.IO.DriveInfo(Item.Path)
                    StatusStrip.Items(1).Text = Item.DisplayName
                    ' For removable drives, size is not read, because such a drive may have no
                    ' media.
                    If Not dsk.DriveType = DriveType.Removable Then
                        ' An empty optical drive is reported as not ready, and the method leaves
                        ' before TotalSize is read, since that read throws when the drive is not
                        ' ready.
                        If dsk.DriveType = DriveType.CDRom And dsk.IsReady = False Then
                            StatusStrip.Items(1).Text = dsk.Name & " is not ready"
                            StatusStrip.Items(2).Text = ""
                            Exit Sub
                        End If
                        ' The "#,###" pattern shows no digits for zero, so a zero size gets its
                        ' own fixed text.
                        If dsk.TotalSize > 0 Then
                            StatusStrip.Items(2).Text = " Size : " & Format(dsk.TotalSize, "#,### Bytes") & "    Type : " & dsk.DriveType.ToString
                        Else
                            StatusStrip.Items(2).Text = " Size : 0 Bytes    Type : " & dsk.DriveType.ToString
                        End If
                    Else
                        StatusStrip.Items(1).Text = Item.DisplayName
                        StatusStrip.Items(2).Text = ""
                    End If
                ElseIf Item.IsFolder And sSelectedTreeNode.Contains("\") Then
                    Dim dir As New System.IO.DirectoryInfo(Item.Path)
                    StatusStrip.Items(1).Text = "\" & Item.DisplayName
                    StatusStrip.Items(2).Text = " Created : " & dir.CreationTime.ToString & "    " & dir.Attributes.ToString
                Else
                    StatusStrip.Items(1).Text = Item.DisplayName
                    StatusStrip.Items(2).Text = ""
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists the files of the selected folder (trdShowFilesMethodPathName) in the ListView. The
    ''' folder is read on a background thread; the ListView is filled on its own thread.
    ''' </summary>
    Private Sub ThreadListViewShowFiles()
        ' As a background thread, it does not keep the process alive if the form closes while a
        ' slow folder is still being read.
        Dim trd As New Thread(AddressOf ShowFilesMethod)
        trd.IsBackground = True
        trd.Start()
    End Sub

    ''' <summary>
    ''' Copies the selected path once at the start, so a newer selection during the read cannot mix
    ''' two folders. It builds list items off the UI thread. The size column switches to KB above
    ''' 1024 bytes: 2048 bytes shows "2 KB", and 1024 bytes shows "1024 Bytes". Subitem 2 holds the
    ''' extension, which ListViewShowFiles uses as the icon key. The Tag holds the full path used
    ''' for the icon, the status text and opening the file.
    ''' </summary>
    Private Sub ShowFilesMethod()
        Dim sPath As String = trdShowFilesMethodPathName
        Dim arItems As New ArrayList
        Try
            If Directory.Exists(sPath) Then
                For Each f As FileInfo In New DirectoryInfo(sPath).GetFiles()
                    Dim lvi As New ListViewItem(f.Name)
                    If f.Length > 1024 Then
                        lvi.SubItems.Add(Format(f.Length / 1024, "#,### KB"))
                    Else
                        lvi.SubItems.Add(Format(f.Length, "##0 Bytes"))
                    End If
                    lvi.SubItems.Add(f.Extension)
                    lvi.SubItems.Add(f.LastWriteTime)
                    lvi.Tag = f.FullName
                    arItems.Add(lvi)
                Next
            End If
            ' Invoke runs the fill on the ListView's thread and passes along the path that was
            ' read. If listing fails, for example on a denied folder, the exception is swallowed
            ' and the list keeps its old contents.
            ListView.Invoke(New Action(Of String, ArrayList)(AddressOf ListViewShowFiles), New Object() {sPath, arItems})
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A list read for a folder that is no longer the selected one is dropped. Icons are kept in
    ''' ImageListSmall once per extension.
    ''' </summary>
    Private Sub ListViewShowFiles(ByVal sPath As String, ByVal arItems As ArrayList)
        If sPath <> trdShowFilesMethodPathName Then Exit Sub
        ListView.BeginUpdate()
        ListView.Items.Clear()
        For Each lvi As ListViewItem In arItems
            Try
                ' An example key is "*.txt", so every .txt file shares the icon taken from the
                ' first one seen. Files without an extension all share the key "*". If the icon
                ' cannot be taken, the item is still added, just without an image.
                Dim sKey As String = "*" & lvi.SubItems(2).Text
                If Not ImageListSmall.Images.ContainsKey(sKey) Then ImageListSmall.Images.Add(sKey, System.Drawing.Icon.ExtractAssociatedIcon(lvi.Tag))
                lvi.ImageKey = sKey
            Catch ex As Exception
            End Try
            ListView.Items.Add(lvi)
        Next
        ListView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Only the first selected item is shown, because the loop leaves after one pass.
    ''' </summary>
    Private Sub ListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView.SelectedIndexChanged
        Try
            For Each i As ListViewItem In ListView.SelectedItems
                Dim f As New FileInfo(i.Tag)
                StatusStrip.Items(1).Text = f.Name
                StatusStrip.Items(2).Text = " Size : " & Format(f.Length, "#,##0 Bytes") & "    Modified : " & f.LastWriteTime.ToString & "    " & f.Attributes.ToString
                Exit For
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter and a left double click open the first selected file with its associated program.
    ''' </summary>
    Private Sub ListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView.KeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                For Each i As ListViewItem In ListView.SelectedItems
                    Process.Start(CStr(i.Tag))
                    Exit Sub
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView.MouseDoubleClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                For Each i As ListViewItem In ListView.SelectedItems
                    Process.Start(CStr(i.Tag))
                    Exit Sub
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each user resize copies all four column widths into the shared EXPLORER_COL_ fields.
    ''' </summary>
    Private Sub ListView_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView.ColumnWidthChanged
        Try
            ' Lets the widths set during loading stand.
            If bFirstAppOpen Then Exit Sub
            EXPLORER_COL_NAME = ListView.Columns(0).Width
            EXPLORER_COL_SIZE = ListView.Columns(1).Width
            EXPLORER_COL_EXTENSION = ListView.Columns(2).Width
            EXPLORER_COL_DATE_MODIFIED = ListView.Columns(3).Width
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Main check handler. It ignores events fired while the tree is being cleared or searched, and
    ''' events from its own cascades, which is what bStartChecking marks. Outside loading, it
    ''' refuses nodes that IsAcceptedNode rejects, and it marks the task modified when
    ''' AddArrayCheckedNodes returns True. It then checks or unchecks the subtree and adjusts the
    ''' ancestors from sibling counts. With three siblings: checking the first gives a count of 1,
    ''' so the ancestors are checked. Checking the second gives 2 and changes nothing above.
    ''' Unchecking all three gives 3 unchecked, so the ancestors are unchecked.
    ''' </summary>
    Private Sub TreeView_TreeAfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.TreeAfterCheck
        If bIsClearingTree Then Exit Sub
        If bIsSearchingNodes Then Exit Sub

        If Not bStartChecking Then
            If Not bFirstAppOpen Then 'Dont ask modified when loading a task
                If Not IsAcceptedNode(e.Node) Then Exit Sub
                If AddArrayCheckedNodes(e.Node, 0, 0) Then bModified = True
            End If
            ' The cascade runs even while a task loads, so a loaded node's descendants follow its
            ' check state.
            CheckUncheckSubNodes(e.Node.Index, e.Node.Checked, e.Node.Nodes, True)
            If Not IsNothing(e.Node.Parent) Then
                Dim bChk As Integer = 0
                For Each nd As TreeNode In e.Node.Parent.Nodes
                    If nd.Checked Then bChk += 1
                Next
                Dim bNotChk As Integer = 0
                For Each nd As TreeNode In e.Node.Parent.Nodes
                    If Not nd.Checked Then bNotChk += 1
                Next
                If bChk = e.Node.Parent.Nodes.Count Then
                    ' Changing the parent here fires this handler again, and that call returns at
                    ' once because bStartChecking is still True from the cascade.
                    e.Node.Parent.Checked = True
                    CheckUncheckParentNodes(True, e.Node) 'e.Node is child and check all parent nodes
                    ' bStartChecking must be lowered before each exit, or every later user check
                    ' would be ignored.
                    bStartChecking = False
                    AddRemoveListViewAddedData()
                    Exit Sub
                ElseIf bChk = 1 Then
                    CheckUncheckParentNodes(True, e.Node) 'e.Node is child and check all parent nodes
                    bStartChecking = False
                    AddRemoveListViewAddedData()
                    Exit Sub
                ElseIf bNotChk = e.Node.Parent.Nodes.Count Then
                    e.Node.Parent.Checked = False
                    CheckUncheckParentNodes(False, e.Node) 'e.Node is child and check all parent nodes
                    bStartChecking = False
                    AddRemoveListViewAddedData()
                    Exit Sub
                ElseIf bNotChk = 1 And bChk = 0 Then
                    CheckUncheckParentNodes(False, e.Node) 'e.Node is child and check all parent nodes
                    bStartChecking = False
                    AddRemoveListViewAddedData()
                    Exit Sub
                End If
            End If
            bStartChecking = False
            AddRemoveListViewAddedData()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds lvAddedData from AddedItems, skipping entries that are blank after trimming.
    ''' </summary>
    Private Sub AddRemoveListViewAddedData()
        Try
            lvAddedData.Items.Clear()
            For Each it As String In AddedItems
                it = Trim(it)
                If it <> "" Then lvAddedData.Items.Add(it)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws the node text in black, 2 pixels left of its bounds. For nodes that IsAcceptedNode
    ''' rejects, it draws a disabled check box bitmap 34 pixels left of the bounds. The bitmap is
    ''' loaded from the images folder on every draw. If loading fails, the exception is swallowed
    ''' after the text has already been drawn.
    ''' </summary>
    Private Sub TreeView_TreeDrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles TreeView.TreeDrawNode
        Try
            Dim treeFont As System.Drawing.Font = e.Node.NodeFont

            If treeFont Is Nothing Then treeFont = CType(sender, System.Windows.Forms.TreeView).Font

            e.Graphics.DrawString(e.Node.Text, treeFont, System.Drawing.Brushes.Black, CType(e.Bounds.Left - 2, Single), CType(e.Bounds.Top, Single))
            If Not IsAcceptedNode(e.Node) Then
                Dim imgCheckBox As Image = Image.FromFile(My.Application.Info.DirectoryPath & "/images/disabledcheckbox.bmp")
                e.Graphics.DrawImage(imgCheckBox, CType(e.Bounds.Left - 34, Integer), CType(e.Bounds.Top, Integer))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a node may be checked for backup. Nodes without a tag are accepted.
    ''' Removable drives are accepted whether or not media is present. The My Computer node, two
    ''' fixed shell paths, and items that are neither copyable nor file system are refused.
    ''' Everything else is accepted, including any node whose inspection throws.
    ''' </summary>
    Private Function IsAcceptedNode(ByVal node As TreeNode) As Boolean
        Try
            If IsNothing(node.Tag) Then Return True
            Dim sPath As String = CType(node.Tag, CShItem).Path
            Dim bIsDrive As Boolean = CType(node.Tag, CShItem).IsDisk
            Dim bIsRemovable As Boolean = CType(node.Tag, CShItem).IsRemovable
            If bIsDrive And bIsRemovable Then Return True

            ' Only a path that does not exist on disk can be the My Computer node, so the display
            ' name is compared only in that case.
            If Not Directory.Exists(sPath) Then
                Dim sDisplayName As String = CType(node.Tag, CShItem).DisplayName
                If sDisplayName = Path.GetFileName(CShItem.strMyComputer) Then
                    sPath = sDisplayName
                    Return False
                End If
            End If

            Dim cPath As String = CType(node.Tag, CShItem).Path
            Dim bIsCopyable As Boolean = CType(node.Tag, CShItem).CanCopy
            Dim bIsFileSystem As Boolean = CType(node.Tag, CShItem).IsFileSystem

            ' These two shell namespace paths are refused outright, whatever their flags say.
            If cPath = "::{208D2C60-3AEA-1069-A2D7-08002B30309D}" Then Return False
            If cPath = "::{F02C1A0D-BE21-4350-88B0-7367FC96EF3C}" Then Return False

            If Not bIsCopyable And Not bIsFileSystem Then Return False
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Replays the check handler for the node about to expand, so the node's check state is pushed
    ''' down to the children it holds at that point. bBeforeExpand stays True until the matching
    ''' after-expand event.
    ''' </summary>
    Private Sub TreeView_TreeBeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView.TreeBeforeExpand
        If bIsClearingTree Then Exit Sub
        If bIsSearchingNodes Then Exit Sub

        On Error Resume Next
        bBeforeExpand = True
        Dim tvea As TreeViewEventArgs = New TreeViewEventArgs(e.Node)
        TreeView_TreeAfterCheck(sender, tvea)
    End Sub

    Private Sub TreeView_TreeAfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.TreeAfterExpand
        bBeforeExpand = False
    End Sub

    Private Sub txtFTPServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFTPServer.KeyDown
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub cbCompressionLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCompressionLevel.SelectedIndexChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub txtSetPassword_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSetPassword.KeyDown
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub chkIncludeSystemAndHiddenFiles_CheckedChanged(sender As Object, e As EventArgs)
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub txtExcludeExt_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtExcludeExt.KeyDown
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub TreeView_StartUpDirectoryChanged(ByVal newVal As ExpTree.StartDir) Handles TreeView.StartUpDirectoryChanged
    End Sub

    ''' <summary>
    ''' The log path box, its browse button and the delete-after choice apply only while logging is
    ''' enabled.
    ''' </summary>
    Private Sub chkEnableLogFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableLogFile.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        If chkEnableLogFile.Checked Then
            txtSaveLogFile.Enabled = True
            btnSaveLogFilePath.Enabled = True
            cbDelLogFileAfter.Enabled = True
        Else
            txtSaveLogFile.Enabled = False
            btnSaveLogFilePath.Enabled = False
            cbDelLogFileAfter.Enabled = False
        End If
    End Sub

    Private Sub btnSaveLogFilePath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveLogFilePath.Click
        SaveTo(txtSaveLogFile, "Select Destination Path for Backup Log Files")
    End Sub

    ''' <summary>
    ''' These three mouse handlers swap the button's background among the pressed, hover and normal
    ''' bitmaps. Each bitmap is read from the images folder beside the executable on every event.
    ''' </summary>
    Private Sub btnSaveLogFilePath_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSaveLogFilePath.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            btnSaveLogFilePath.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnSaveLogFilePath_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveLogFilePath.MouseHover
        btnSaveLogFilePath.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnSaveLogFilePath_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveLogFilePath.MouseLeave
        btnSaveLogFilePath.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub txtSaveLogFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSaveLogFile.KeyDown
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub btnFTPSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTPSetup.Click
        Dim FTPOptions1 As New ftpoptions

        ' The dialog starts from the server in txtFTPServer, which holds the last one entered.
        sFTPServer = txtFTPServer.Text
        If Trim(sFTPServer) = "" Then sFTPServer = "ftp://"

        FTPOptions1.txtFTPServer.Text = sFTPServer
        FTPOptions1.txtUsername.Text = sUsername

        ' The anonymous login has no password, so its password box is disabled. A new task has no
        ' user name yet, which UCase reads as empty.
        If UCase(sUsername) = "ANONYMOUS" Then
            FTPOptions1.txtPassword.Enabled = False
        Else
            FTPOptions1.txtPassword.Enabled = True
        End If
        FTPOptions1.txtPassword.Text = sPassword

        If FTPOptions1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' Joins the values with the same "*@!*" separator that NewValues must use. The
            ' comparison keeps case, so an edit that only changes case is applied too.
            Dim sInVal As String = sFTPServer & "*@!*" & sUsername & "*@!*" & sPassword
            Dim sOutVal As String = FTPOptions1.NewValues
            If sInVal <> sOutVal Then
                ' The split must give three parts: server, user and password. The server goes to
                ' txtFTPServer, from which sFTPServer is read at the next FTP setup and on save.
                Dim sAr() As String = Split(sOutVal, "*@!*")
                txtFTPServer.Text = sAr(0)
                sUsername = sAr(1)
                sPassword = sAr(2)
                bModified = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same image swapping as the log file button, here for the FTP setup button.
    ''' </summary>
    Private Sub btnFTPSetup_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFTPSetup.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            btnFTPSetup.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnFTPSetup_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTPSetup.MouseHover
        btnFTPSetup.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnFTPSetup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTPSetup.MouseLeave
        btnFTPSetup.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub cbCompressionExt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCompressionExt.SelectedIndexChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub cbDelLogFileAfter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDelLogFileAfter.SelectedIndexChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    ''' <summary>
    ''' Marks the task modified, then passes the box itself to CheckValidChars on every text change.
    ''' </summary>
    Private Sub txtExcludeExt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExcludeExt.TextChanged
        If Not bFirstAppOpen Then bModified = True

        CheckValidChars(txtExcludeExt, False)
    End Sub

    Private Sub txtExcludeFiles_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExcludeFiles.TextChanged
        If Not bFirstAppOpen Then bModified = True

        CheckValidChars(txtExcludeFiles, False)
    End Sub

    Private Sub cbProcessPriority_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbProcessPriority.SelectedIndexChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub
End Class
