' A three-page wizard form that collects what to back up, where to send it and when to run it,
' then writes a task file and lists the task on the main form. The first page is an introduction,
' the second a shell tree whose checked nodes are the backup source, and the third holds the
' destination folder or FTP server, the schedule and the backup type. iCurPanel selects the page,
' and every move between pages goes through SelectPanel or a ShowPanel method. Finish and Run Now
' both call CheckControls and then CreateBackupTask, which calls SaveFile to write the task file.
' SaveFile leaves the file's path in SELECTED_TASK_FILE, and AddExistingTask reads it there, so
' the save must come first.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Image
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports System.IO
Imports System.Text

Public Class _2StepBackupWizard

    ''' <summary>
    ''' While True, the tree's after-check and before-expand handlers return at once without
    ''' touching any node.
    ''' </summary>
    Dim bIsSearchingNodes As Boolean = False
    ''' <summary>
    ''' True while check states are being pushed through the tree, so the AfterCheck events raised
    ''' by those changes skip their own propagation; ExpTree1_TreeAfterCheck resets it before
    ''' returning.
    ''' </summary>
    Dim bStartChecking As Boolean = False
    Dim sSelectedPath As String = ""
    ''' <summary>
    ''' Starts as the bare scheme; it is reloaded from txtFTPServer both when the FTP dialog opens
    ''' and in SaveFile.
    ''' </summary>
    Dim sFTPServer As String = "ftp://"
    ''' <summary>
    ''' The FTP credentials are kept between openings of the FTP dialog. A non-blank username also
    ''' counts as a destination in CheckControls.
    ''' </summary>
    Dim sUsername As String = ""
    Dim sPassword As String = ""
    ''' <summary>
    ''' These schedule options pass into the dates dialog and back out of it, then go into the task
    ''' file.
    ''' </summary>
    Dim bWAKE_UP As Boolean = False
    Dim bRetry As Boolean = True
    Dim sRetryEvery As String = "30 Minutes"
    ''' <summary>
    ''' Schedule entries, each followed by "*@!*", so there is always a trailing separator: entries
    ''' "A" and "B" give "A*@!*B*@!*".
    ''' </summary>
    Dim sScheduleValues As String = ""
    ''' <summary>
    ''' Accumulates the entries while the schedule dialog's result is read, and is cleared
    ''' afterwards so the next rebuild starts empty.
    ''' </summary>
    Dim sNewValues As String = ""
    ''' <summary>
    ''' Current wizard page, from 1 to 3.
    ''' </summary>
    Dim iCurPanel As Integer = 1
    ''' <summary>
    ''' Row in Form1.lvTasks of the task this form created, or -1 before one has been created;
    ''' Cancel uses it to take the row back out.
    ''' </summary>
    Dim iIndex As Integer = -1
    ''' <summary>
    ''' Set by Run Now after it creates the task, so that Finish then only closes the form instead
    ''' of creating a second task.
    ''' </summary>
    Dim bTaskCreated As Boolean = False

    Private Sub _2StepBackupWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        ' Clears the selection list so that the Data check in CheckControls starts from an empty
        ' selection.
        AddedItems.Clear()
        Call FadeIn(Me)
        ' iCurPanel is still 1 here, so the wizard opens on the first page.
        Call SelectPanel()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub _2StepBackupWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call FadeOut(Me)
    End Sub

    ''' <summary>
    ''' Any value outside 1 to 3 shows no page, and errors from the show methods are swallowed.
    ''' </summary>
    Private Sub SelectPanel()
        'show panel
        Try

            If iCurPanel = 1 Then
                Call ShowPanel1()
            ElseIf iCurPanel = 2 Then
                Call ShowPanel2()
            ElseIf iCurPanel = 3 Then
                Call ShowPanel3()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' Page 1 has no step back, so it stays on page 1.
        If iCurPanel = 3 Then
            iCurPanel = 2
        ElseIf iCurPanel = 2 Then
            iCurPanel = 1
        End If
        Call SelectPanel()
    End Sub
    Private Sub btnPrevious_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPrevious.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Every button swaps its background image on mouse events, and the bitmap is read from
            ' the images folder beside the executable each time. Down uses the pressed image,
            ' hover the highlight image and leave the plain one.
            btnPrevious.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnPrevious_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.MouseHover
        btnPrevious.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnPrevious_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.MouseLeave
        btnPrevious.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Page 3 has no step forward, so it stays on page 3.
        If iCurPanel = 1 Then
            iCurPanel = 2
        ElseIf iCurPanel = 2 Then
            iCurPanel = 3
        End If
        Call SelectPanel()
    End Sub
    Private Sub btnNext_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNext.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnNext.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnNext_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.MouseHover
        btnNext.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnNext_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.MouseLeave
        btnNext.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Each ShowPanel method sets iCurPanel itself, which lets CheckControls jump straight to a
    ''' page and keep Previous and Next in step. The chosen panel is brought to the front while the
    ''' others are sent back, and only page 3 enables Finish.
    ''' </summary>
    Private Sub ShowPanel1()
        iCurPanel = 1
        Panel1.BringToFront()
        Panel2.SendToBack()
        Panel3.SendToBack()
        btnPrevious.Enabled = False
        btnNext.Enabled = True
        btnFinish.Enabled = False
    End Sub
    Private Sub ShowPanel2()
        iCurPanel = 2
        Panel2.BringToFront()
        Panel1.SendToBack()
        Panel3.SendToBack()
        btnPrevious.Enabled = True
        btnNext.Enabled = True
        btnFinish.Enabled = False
    End Sub

    Private Sub ShowPanel3()
        iCurPanel = 3
        Panel3.BringToFront()
        Panel1.SendToBack()
        Panel2.SendToBack()
        btnPrevious.Enabled = True
        btnNext.Enabled = False
        btnFinish.Enabled = True
    End Sub
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        ' If Run Now has already created the task, Finish only closes the form. A failed check
        ' keeps the form open on the page that needs input.
        If bTaskCreated = False Then
            If CheckControls() = False Then
                Exit Sub
            End If

            Call CreateBackupTask(False)
        End If
        Me.Close()
    End Sub
    Private Sub btnFinish_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFinish.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnFinish.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnFinish_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.MouseHover
        btnFinish.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnFinish_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.MouseLeave
        btnFinish.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only a task created from this form is removed.
        If iIndex > -1 Then
            Call RemoveTask()
        End If
        Me.Close()
    End Sub
    Private Sub btnCancel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCancel.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnCancel.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnCancel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.MouseHover
        btnCancel.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnCancel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.MouseLeave
        btnCancel.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Removes the task row at iIndex from the main form. The schedule entry is deleted first,
    ''' keyed by the row's GUID, then the row itself, and then the remaining rows are re-striped.
    ''' Errors are swallowed.
    ''' </summary>
    Private Sub RemoveTask()
        Try
            Dim li As ListViewItem
            ' When only one row is left, the list is cleared outright and the method returns
            ' before the GUID lookup.
            If Form1.lvTasks.Items.Count = 1 Then
                Form1.lvTasks.Items.Clear()
                Form1.StatusStrip1.Items(0).Text = ""
                Exit Sub
            End If
            ' Sub-item 40 must hold the task's GUID, and that GUID is the key used to find the
            ' schedule entry.
            Dim sRowGUID As String = Form1.lvTasks.Items.Item(iIndex).SubItems(40).Text
            Call objSchedules.RemoveAtFirstDimension(sRowGUID)
            Form1.lvTasks.Items.Item(iIndex).Remove()
            For Each li In Form1.lvTasks.Items
                ' The Mod result is read as a Boolean, so odd rows turn light gray and even rows
                ' white. After row 1 of four is removed, the former row 2 becomes row 1 and turns
                ' gray.
                If li.Index Mod 2 Then
                    li.BackColor = Color.LightGray
                Else
                    li.BackColor = Color.White
                End If
            Next
            Form1.StatusStrip1.Items(0).Text = ""
        Catch ex As Exception
        End Try
    End Sub

#Region "Treeview"

    ''' <summary>
    ''' Draws each node's text itself, shifted 2 pixels left of its bounds, in the node's font or
    ''' else the tree's font. Nodes that IsAcceptedNode rejects also get the disabled check box
    ''' image, drawn 34 pixels left of the text bounds.
    ''' </summary>
    Private Sub TreeView_TreeDrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles ExpTree1.TreeDrawNode
        Try

            Dim nodeFont As Font = e.Node.NodeFont

            If nodeFont Is Nothing Then
                nodeFont = DirectCast(sender, System.Windows.Forms.TreeView).Font
            End If
            e.Graphics.DrawString(e.Node.Text, nodeFont, Brushes.Black, e.Bounds.Left - 2, e.Bounds.Top)

            If IsAcceptedNode(e.Node) = False Then
                Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/disabledcheckbox.bmp")
                e.Graphics.DrawImage(img, e.Bounds.Left - 34, e.Bounds.Top)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The rules are checked in order. A node with no tag passes, and so does a removable disk. A
    ''' path that is not an existing directory and whose display name equals the file-name part of
    ''' strMyComputer fails. The two shell paths named below fail, and so does an item that is
    ''' neither copyable nor in the file system. Anything else, and any exception, passes.
    ''' </summary>
    Private Function IsAcceptedNode(ByVal node As TreeNode) As Boolean
        Try

            If IsNothing(node.Tag) Then
                Return True
            End If

            Dim sPath As String = CType(node.Tag, ExpTreeLib.CShItem).Path
            Dim bIsDisk As Boolean = CType(node.Tag, ExpTreeLib.CShItem).IsDisk
            Dim bIsRemovable As Boolean = CType(node.Tag, ExpTreeLib.CShItem).IsRemovable
            If bIsDisk = True And bIsRemovable = True Then Return True

            If Directory.Exists(sPath) = False Then
                Dim sDisplayName As String = CType(node.Tag, ExpTreeLib.CShItem).DisplayName
                If sDisplayName = Path.GetFileName(ExpTreeLib.CShItem.strMyComputer) Then

                    sPath = sDisplayName
                    IsAcceptedNode = False
                    Exit Function
                End If
            End If

            Dim sAbsolutePath As String = CType(node.Tag, ExpTreeLib.CShItem).Path
            Dim bCanCopy As Boolean = CType(node.Tag, ExpTreeLib.CShItem).CanCopy
            Dim bIsFileSystem As Boolean = CType(node.Tag, ExpTreeLib.CShItem).IsFileSystem

            ' These are exact, case-sensitive string comparisons against the item's Path.
            If sAbsolutePath = "::{208D2C60-3AEA-1069-A2D7-08002B30309D}" Then Return False
            If sAbsolutePath = "::{F02C1A0D-BE21-4350-88B0-7367FC96EF3C}" Then Return False
            If bCanCopy = False And bIsFileSystem = False Then Return False

            Dim bIsFolder As Boolean = CType(node.Tag, ExpTreeLib.CShItem).IsFolder

        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs the checked state down through the node's children, passes the node to
    ''' AddArrayCheckedNodes, and then sets its ancestors from how many of its siblings are checked.
    ''' The sibling counts include the node itself. With three siblings, checking the only one gives
    ''' a checked count of 1, so every ancestor is checked. Unchecking the last checked one gives 3
    ''' unchecked, so the parent and every ancestor are unchecked.
    ''' </summary>
    Private Sub ExpTree1_TreeAfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ExpTree1.TreeAfterCheck
        If bIsSearchingNodes = True Then Exit Sub
        Dim nodeParentExpCounter As Integer
        Dim nodeParentUnChkCounter As Integer
        If bStartChecking = False Then
            ' CheckUncheckSubNodes sets bStartChecking to True even when there are no children, so
            ' every Checked change made further on in this handler raises an AfterCheck that
            ' returns at once.
            Call CheckUncheckSubNodes(e.Node.Index, e.Node.Checked, e.Node.Nodes, True)
            Call AddArrayCheckedNodes(e.Node, 0, 0)

            If IsNothing(e.Node.Parent) = False Then
                nodeParentExpCounter = 0
                Dim childnode As TreeNode
                For Each childnode In e.Node.Parent.Nodes
                    If childnode.Checked = True Then
                        nodeParentExpCounter += 1
                    End If
                Next

                nodeParentUnChkCounter = 0
                Dim childnode2 As TreeNode
                For Each childnode2 In e.Node.Parent.Nodes
                    If childnode2.Checked = False Then
                        nodeParentUnChkCounter += 1
                    End If
                Next

                If nodeParentExpCounter = e.Node.Parent.Nodes.Count Then
                    e.Node.Parent.Checked = True
                    Call CheckUncheckParentNodes(True, e.Node)
                    bStartChecking = False
                    Exit Sub
                End If
                ' This also fires when unchecking leaves exactly one sibling checked, for example
                ' when one of two checked siblings is unchecked, and the ancestors are then
                ' checked.
                If nodeParentExpCounter = 1 Then
                    Call CheckUncheckParentNodes(True, e.Node)
                    bStartChecking = False
                    Exit Sub
                End If
                If nodeParentUnChkCounter = e.Node.Parent.Nodes.Count Then
                    e.Node.Parent.Checked = False
                    Call CheckUncheckParentNodes(False, e.Node)
                    bStartChecking = False
                    Exit Sub
                End If
                ' When some siblings stay checked and more than one is unchecked, no rule matches
                ' and the parent keeps its state.
                If nodeParentUnChkCounter = 1 And nodeParentExpCounter = 0 Then
                    Call CheckUncheckParentNodes(False, e.Node)
                    bStartChecking = False
                    Exit Sub
                End If
            End If
            bStartChecking = False
        End If
    End Sub
    ''' <summary>
    ''' Sets every node under treeNodes to nodeChecked, recursing depth first. firstopen is passed
    ''' by value and cleared after the first node, so only the first child of the top collection is
    ''' tested. If no checked node lies before it or after it, counting siblings and then ancestors,
    ''' its parent chain is set to the same state.
    ''' </summary>
    Private Sub CheckUncheckSubNodes(ByVal treeCheckedItem As Integer, ByVal nodeChecked As Boolean, ByVal treeNodes As TreeNodeCollection, Optional ByVal firstopen As Boolean = True)
        bStartChecking = True
        Dim SubNode As TreeNode
        For Each SubNode In treeNodes
            SubNode.Checked = nodeChecked
            If firstopen = True Then
                Dim bIsPreviousChecked As Boolean = IsPreviousNodesChecked(SubNode)
                Dim bIsNextChecked As Boolean = IsNextNodesChecked(SubNode)

                If bIsPreviousChecked = False Or bIsNextChecked = False Then
                    Call CheckUncheckParentNodes(nodeChecked, SubNode.Parent)
                End If
                firstopen = False
            End If
            Call CheckUncheckSubNodes(treeCheckedItem, nodeChecked, SubNode.Nodes, firstopen)
        Next
    End Sub
    ''' <summary>
    ''' Walks up to the root, giving each ancestor the same checked state; errors are ignored.
    ''' </summary>
    Private Sub CheckUncheckParentNodes(ByVal nodeChecked As Boolean, ByVal node As TreeNode)
        On Error Resume Next
        Dim ParentNode As TreeNode = node.Parent
        If ParentNode Is Nothing Then Exit Sub
        ParentNode.Checked = nodeChecked
        Call CheckUncheckParentNodes(nodeChecked, ParentNode)
    End Sub
    ''' <summary>
    ''' Walks back through the earlier siblings and, once the first one is passed, only up through
    ''' ancestors. It returns True at the first checked node it meets and False at the root. For the
    ''' third of three siblings, with the first checked, the path goes from the second (unchecked)
    ''' to the first (checked) and returns True.
    ''' </summary>
    Private Function IsPreviousNodesChecked(ByVal node As TreeNode, Optional ByVal bSearchParent As Boolean = False) As Boolean
        On Error Resume Next
        Dim ret As Boolean
        Dim myNode As TreeNode
        If bSearchParent = False And node.PrevNode IsNot Nothing Then
            myNode = node.PrevNode
        Else
            myNode = node.Parent
            bSearchParent = True
        End If
        If myNode Is Nothing Then Return False
        If myNode.Checked Then Return True
        ret = IsPreviousNodesChecked(myNode, bSearchParent)
        Return ret
    End Function
    ''' <summary>
    ''' This mirrors IsPreviousNodesChecked, walking forward through the later siblings and then up
    ''' through the ancestors.
    ''' </summary>
    Private Function IsNextNodesChecked(ByVal node As TreeNode, Optional ByVal bSearchParent As Boolean = False) As Boolean
        On Error Resume Next
        Dim ret As Boolean
        Dim myNode As TreeNode
        If bSearchParent = False And node.NextNode IsNot Nothing Then
            myNode = node.NextNode
        Else
            myNode = node.Parent
            bSearchParent = True
        End If
        If myNode Is Nothing Then Return False
        If myNode.Checked Then Return True
        ret = IsNextNodesChecked(myNode, bSearchParent)
        Return ret
    End Function
    Private Sub ExpTree1_TreeBeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ExpTree1.TreeBeforeExpand
        If bIsSearchingNodes = True Then Exit Sub
        On Error Resume Next
        ' The check logic is rerun for the expanding node with its current state, so its children
        ' and ancestors are set just as a click on its check box would set them.
        Dim args As New TreeViewEventArgs(e.Node)
        Call ExpTree1_TreeAfterCheck(sender, args)
    End Sub

    Private Sub btnSaveBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveBrowse.Click
        If Me.FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtBackupTo.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    Private Sub btnSaveBrowse_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSaveBrowse.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnSaveBrowse.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnSaveBrowse_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveBrowse.MouseHover
        btnSaveBrowse.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnSaveBrowse_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveBrowse.MouseLeave
        btnSaveBrowse.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnFTPSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPSetup.Click
        Dim dlg As New ftpoptions
        ' The dialog starts from the server in the text box, which holds the last one entered. A
        ' blank server is shown in the dialog as the bare scheme.
        sFTPServer = Me.txtFTPServer.Text
        If Trim(sFTPServer) = "" Then
            sFTPServer = "ftp://"
        End If
        dlg.txtFTPServer.Text = sFTPServer
        dlg.txtUsername.Text = sUsername
        ' The comparison ignores case, so any spelling of anonymous disables the password box.
        If sUsername.ToUpper = "ANONYMOUS" Then
            dlg.txtPassword.Enabled = False
        Else
            dlg.txtPassword.Enabled = True
        End If
        dlg.txtPassword.Text = sPassword

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The old and new values are compared without regard to case, so a change that is only
            ' in letter case, such as "Secret" to "secret", is not taken. The local sNewValues
            ' hides the field of the same name.
            Dim sOLDValues As String = sFTPServer & "*@!*" & sUsername & "*@!*" & sPassword
            Dim sNewValues As String = dlg.NewValues
            If sOLDValues.ToUpper <> sNewValues.ToUpper Then
                ' This assumes NewValues splits into at least three fields: server, user,
                ' password. The server goes only to the text box; sFTPServer is refreshed from it
                ' at the next FTP setup and in SaveFile.
                Dim saSearchControls() As String = Split(sNewValues, "*@!*")
                Me.txtFTPServer.Text = saSearchControls(0)
                sUsername = saSearchControls(1)
                sPassword = saSearchControls(2)
            End If
        End If
    End Sub
    Private Sub btnFTPSetup_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFTPSetup.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnFTPSetup.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnFTPSetup_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPSetup.MouseHover
        btnFTPSetup.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnFTPSetup_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPSetup.MouseLeave
        btnFTPSetup.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Loads the stored schedule into the dialog, leaving out empty pieces such as the one after
    ''' the trailing separator. On OK, the options and the list are rebuilt into sScheduleValues; on
    ''' Cancel, the earlier values are kept.
    ''' </summary>
    Private Sub btnAddSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSchedule.Click
        Dim dlg As New dates
        dlg.WAKE_UP = bWAKE_UP
        dlg.Retry = bRetry
        dlg.RetryEvery = sRetryEvery

        If Trim(sScheduleValues) <> "" Then
            Dim saSearchControls() As String = Split(sScheduleValues, "*@!*")

            If IsNothing(saSearchControls) = False AndAlso saSearchControls.Length > 0 Then
                For Each s As String In saSearchControls
                    s = Trim(s)
                    If s <> "" Then
                        dlg.lvSchedules.Items.Add(s)
                    End If
                Next
            End If
        End If

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            bWAKE_UP = dlg.WAKE_UP
            bRetry = dlg.Retry
            sRetryEvery = dlg.RetryEvery
            Dim li As ListViewItem
            For Each li In dlg.lvSchedules.Items
                sNewValues &= li.Text & "*@!*"
            Next
            sScheduleValues = sNewValues
            sNewValues = ""
        End If

    End Sub
    Private Sub btnAddSchedule_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddSchedule.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnAddSchedule.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnAddSchedule_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSchedule.MouseHover
        btnAddSchedule.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnAddSchedule_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSchedule.MouseLeave
        btnAddSchedule.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Both folders must exist before the file is saved. The task is registered only when the save
    ''' succeeds, and it runs right away only when Run Now asked for it.
    ''' </summary>
    Private Sub CreateBackupTask(ByVal bRunNow As Boolean)
        Call CheckTaskDirectory()
        Call CreateLogDirectory()
        Dim sFileName As String = CreateFileName()

        If SaveFile(sFileName) = True Then
            ' SELECTED_TASK_FILE was just set by SaveFile, and the row index returned here becomes
            ' iIndex.
            iIndex = AddExistingTask(SELECTED_TASK_FILE, -1, True)
            If bRunNow = True Then
                Call RunBackupTask(iIndex)
            End If
        End If
    End Sub

    Private Function CheckControls() As Boolean
        ' At least one selected item is needed; otherwise the wizard goes back to the tree page.
        If AddedItems.Count <= 0 Then
            MsgBox("Select Data to Backup!", MsgBoxStyle.Information, "ServerBackup")
            Call ShowPanel2()
            Return False
        End If

        Dim sDestPath As String = Trim(txtBackupTo.Text)
        ' A blank folder path is accepted when an FTP username is set, so an empty path with
        ' username "anonymous" passes.
        If sDestPath = "" AndAlso sUsername = "" Then
            MsgBox("Select Backup Destination Path!", MsgBoxStyle.Information, "ServerBackup")
            Call ShowPanel3()
            txtBackupTo.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub btnRunNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunNow.Click
        If CheckControls() = False Then Exit Sub

        Call CreateBackupTask(True)
        bTaskCreated = True
        Me.Close()
    End Sub
    Private Sub btnRunNow_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRunNow.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnRunNow.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnRunNow_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunNow.MouseHover
        btnRunNow.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnRunNow_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunNow.MouseLeave
        btnRunNow.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub CheckTaskDirectory()
        If System.IO.Directory.Exists(SaveTasksDir) = False Then
            System.IO.Directory.CreateDirectory(SaveTasksDir)
        End If
    End Sub
    Private Sub CreateLogDirectory()
        If System.IO.Directory.Exists(SaveLogsDir) = False Then
            System.IO.Directory.CreateDirectory(SaveLogsDir)
        End If
    End Sub

    ''' <summary>
    ''' Writes the task as UTF-8 key=value lines. A new GUID is made on every save, and the task
    ''' name is used both for the file name and for OUTPUT_FORMAT. Booleans are written through
    ''' concatenation, as "True" or "False". On an exception, a message is shown and the function
    ''' returns False.
    ''' </summary>
    Private Function SaveFile(ByVal sFileName As String) As Boolean
        Try

            Dim task_guid As String = ""
            ' The file name is built by CreateOutputFilename with the ".sbt" extension and then
            ' placed under SaveTasksDir.
            Dim sNewFile As String = SaveTasksDir & "\" & CreateOutputFilename(SaveTasksDir & "\" & sFileName, ".sbt", "", True, False, "", "", "")
            Dim s As String = ""
            Dim swSave As System.IO.StreamWriter = New System.IO.StreamWriter(sNewFile, False, System.Text.Encoding.UTF8)
            Dim taskGuid As Guid = Nothing
            taskGuid = Guid.NewGuid
            task_guid = taskGuid.ToString
            swSave.WriteLine("GUID=" & task_guid)
            swSave.WriteLine("TASK_NAME=" & sFileName)
            swSave.WriteLine("RUN_TASK_AT=" & sScheduleValues)
            swSave.WriteLine("BACKUP_TO=" & Trim(txtBackupTo.Text))

            swSave.WriteLine("LAST_RUN_TIME=")
            swSave.WriteLine("END_TIME=")
            swSave.WriteLine("RESULT=")
            swSave.WriteLine("NEXT_RUN=")
            swSave.WriteLine("TASK_ENABLED=Yes")
            swSave.WriteLine("EXCLUDE_EXT=")
            swSave.WriteLine("EXCLUDE_FILES=")

            swSave.WriteLine("OUTPUT_FORMAT=" & sFileName)

            swSave.WriteLine("IGNORE_HIDDEN_FILES=False")
            swSave.WriteLine("IGNORE_SYSTEM_FILES=False")
            swSave.WriteLine("IGNORE_READ_ONLY_FILES=False")
            swSave.WriteLine("IGNORE_COMPRESSED_FILES=False")
            swSave.WriteLine("IGNORE_TEMP_FILES=False")

            swSave.WriteLine("COPY_WITH_NO_COMPRESSION=" & rbCopyWithNoCompression.Checked)

            swSave.WriteLine("COMPRESSION_LEVEL=Normal")
            swSave.WriteLine("ARCHIVE_PASSWORD=")
            swSave.WriteLine("COMPRESSION_EXT=.sbf")
            swSave.WriteLine("DELETE_WHEN_FINISHED=False")

            swSave.WriteLine("ON_ERROR_ABORT_DELETE=True")
            swSave.WriteLine("ENABLE_LOG_FILE=True")

            swSave.WriteLine("SAVE_LOG_FILE2=" & SaveLogsDir)
            swSave.WriteLine("AUTO_DEL_LOG_AFTER=-1")

            swSave.WriteLine("Upload2FTP=" & rbFTPServer.Checked)

            sFTPServer = Trim(txtFTPServer.Text)
            If Not sFTPServer.EndsWith("/") Then
                sFTPServer &= "/"
            End If

            swSave.WriteLine("FTPServer=" & sFTPServer)

            swSave.WriteLine("Username=" & sUsername)
            If Trim(sPassword) <> "" Then
                ' A non-blank password is encrypted in place, so from then on the field holds the
                ' encrypted form, and that form is what gets written.
                Dim mySecure As New Security
                sPassword = mySecure.EncryptString(sPassword)
            End If
            swSave.WriteLine("Password=" & sPassword)

            swSave.WriteLine("PROCESS_PRIORITY=Normal")

            swSave.WriteLine("SHUTDOWN_PC_ENABLED=False")
            swSave.WriteLine("SHUTDOWN_ACTION=Suspend")
            swSave.WriteLine("ON_ERRORS_CANCEL_SHUTDOWN=True")
            swSave.WriteLine("RUN_AT_SYSTEM_STARTUP=False")

            swSave.WriteLine("WAKE_UP=" & bWAKE_UP)
            swSave.WriteLine("BACKUP_UNDER_TASK_NAME=False")
            swSave.WriteLine("REPLACE_EXISTING_FILE_ACTION=0")

            ' If none of the four options is checked, no BACKUP_TYPE line is written.
            If rbFullBackup.Checked = True Then
                swSave.WriteLine("BACKUP_TYPE=Full")
            ElseIf rbIncremental.Checked = True Then
                swSave.WriteLine("BACKUP_TYPE=Incremental")
            ElseIf rbDifferencial.Checked = True Then
                swSave.WriteLine("BACKUP_TYPE=Differential")
            ElseIf rbCopyWithNoCompression.Checked = True Then
                swSave.WriteLine("BACKUP_TYPE=Copy")
            End If

            swSave.WriteLine("AUTOWATCH=True")

            swSave.WriteLine("LAST_BACKUP_FILE=")
            swSave.WriteLine("LAST_BACKUP_TYPE=")

            swSave.WriteLine("TASK_TYPE=FileSystem")
            swSave.WriteLine("RETRY=" & bRetry)
            swSave.WriteLine("RETRY_EVERY=" & sRetryEvery)

            swSave.WriteLine("FIRST_BACKUP_FILE=")


            Dim sSelFilesValues As String = ""
            Dim sSelFile As String
            ' The selected items are joined in the same trailing-separator form as the schedule.
            For Each sSelFile In AddedItems
                sSelFilesValues &= sSelFile & "*@!*"

            Next
            swSave.WriteLine("SELECTED_TREE_ITEMS=" & sSelFilesValues)

            swSave.WriteLine("HISTORY=")

            ' This is set before the writer is closed, and CreateBackupTask reads it once this
            ' function returns True.
            SELECTED_TASK_FILE = sNewFile

            swSave.Close()
            swSave.Dispose()
            swSave = Nothing
            Return True
        Catch ex As Exception
            MsgBox("An Error Occured! Could not save file. " & ex.Message, MsgBoxStyle.Critical, "ServerBackup")
            Return False
        End Try
    End Function

#End Region

End Class
