' Provides the restore window, which shows a backup archive or folder as a tree and suggests where
' to restore it. The caller sets the public properties before the form loads, and restore_Load
' reads those backing fields to decide what to show. It lists recognised archive types through
' PopulateTreeView and folders through PopulateTreeViewDir. Folder roots carry an "*INITIAL_DIR*"
' tag that later tells TreeView1_AfterSelect which restore folder to suggest. Resize keeps the
' form at least 800x600, lays out its panels, and sends the window to the tray when it is
' minimised.
Imports System.IO
Imports ServerBackup.Module1
Imports Ionic
Imports System.IO.Compression
Imports wu.Compression
Imports clsZip = Ionic.Zip

Partial Public Class restore
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These properties only read and write the shared backing fields, so the form uses whatever
    ''' values the caller set before it loads.
    ''' </summary>
    Public Property TaskFile() As String
        Get
            TaskFile = sTaskfile
        End Get
        Set(ByVal value As String)
            sTaskfile = value
        End Set
    End Property
    Public Property SelectedFile() As String
        Get
            SelectedFile = sSelectedFile
        End Get
        Set(ByVal value As String)
            sSelectedFile = value
        End Set
    End Property
    Public Property InitialDir() As String
        Get
            InitialDir = sInitialDir
        End Get
        Set(ByVal value As String)
            sInitialDir = value
        End Set
    End Property
    Public Property SelectedDates() As ArrayList
        Get
            SelectedDates = arSelectedDates
        End Get
        Set(ByVal value As ArrayList)
            arSelectedDates = value
        End Set
    End Property
    Public Property FTPServer() As String
        Get
            FTPServer = sFTPServer
        End Get
        Set(ByVal value As String)
            sFTPServer = value
        End Set
    End Property
    Public Property FTPUsername() As String
        Get
            FTPUsername = sUsername
        End Get
        Set(ByVal value As String)
            sUsername = value
        End Set
    End Property
    Public Property FTPPassword() As String
        Get
            FTPPassword = sPassword
        End Get
        Set(ByVal value As String)
            sPassword = value
        End Set
    End Property
    Private Sub restore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            RestoreFormCount = RestoreFormCount + 1
            Me.Text = "Restore " & CStr(RestoreFormCount)
            ' The trimmed SelectedFile replaces TaskFile only when it names an existing file or
            ' folder; otherwise the TaskFile set by the caller stays.
            sSelectedFile = Trim(sSelectedFile)
            If sSelectedFile <> "" Then
                If File.Exists(sSelectedFile) Then
                    sTaskfile = sSelectedFile
                ElseIf Directory.Exists(sSelectedFile) Then
                    sTaskfile = sSelectedFile
                End If
            End If
            ' The tree, images and status label are cleared so that only the current task file's
            ' content is shown.
            TreeView1.Nodes.Clear()
            ImageList1.Images.Clear()
            lbCurrentItem.Text = ""
            If sTaskfile <> "" Then
                Dim iInfo As New IO.FileInfo(sTaskfile)
                ' The extension is upper-cased so the match ignores case, e.g. "week.Zip" gives
                ' ".ZIP"; a folder path with no extension gives "" and falls through to the folder
                ' branch.
                If iInfo.Extension.ToUpper = ".SBF" Or iInfo.Extension.ToUpper = ".ZIP" Or iInfo.Extension.ToUpper = ".RAR" Or iInfo.Extension.ToUpper = ".GZ" Then PopulateTreeView(sTaskfile, "")
                If Directory.Exists(sTaskfile) Then
                    Dim iDirNodeX As TreeNode
                    iDirNodeX = TreeView1.Nodes.Add(sTaskfile, sTaskfile)
                    iDirNodeX.ImageIndex = AddTreeViewImages(sTaskfile)
                    ' The marker prefix followed by InitialDir lets TreeView1_AfterSelect strip
                    ' the marker and recover the folder to restore into.
                    iDirNodeX.Tag = "*INITIAL_DIR*" & sInitialDir
                    PopulateTreeViewDir(sTaskfile, iDirNodeX, iDirNodeX)
                    txtRestoreDir.Text = sInitialDir
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        Finally
            ' These run in Finally, so the controls are reset and the form is shown even when
            ' loading fails.
            cbProcessPriority.Text = "Normal"
            btnViewLog.Enabled = False
            btnCancel.Enabled = False

            FadeIn(Me)
        End Try
    End Sub

    Private Sub restore_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' When minimised, the form hides to the tray and skips the layout code below.
            If Me.WindowState = FormWindowState.Minimized Then
                Me.Hide()
                Dim sMsg As String = Me.Text & " is running in tray icon."
                SetNotifyInfo(sMsg, sMsg)
                Exit Sub
            End If
            ' Example: at width 1000 with Panel1.Width 200, Panel1.Left becomes 780 and
            ' TreeView1.Width becomes 760.
            If Me.Width < 800 Then Me.Width = 800
            If Me.Height < 600 Then Me.Height = 600
            Panel2.Width = Me.Width
            Panel1.Left = Me.Width - Panel1.Width - 20
            TreeView1.Width = Me.Width - Panel1.Width - 40
            TreeView1.Height = Me.Height - 240
            Panel2.Top = Me.Height - 220
            ProgressBar1.Width = TreeView1.Width - 2
            lbPercentComplete.Left = ProgressBar1.Width / 2 - lbPercentComplete.Width
            btnViewLog.Left = ProgressBar1.Width - btnViewLog.Width - 70
            btnCancel.Left = ProgressBar1.Width - 60
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        Try
            If TreeView1.Nodes.Count > 0 Then
                selectedNode = e.Node
                Dim node As TreeNode
                ' A top-level node is its own root, and any deeper node is traced back to its
                ' root, so the suggested destination always comes from the archive or folder
                ' itself.
                If e.Node.Level = 0 Then
                    node = selectedNode
                Else
                    node = FindRootNode(selectedNode)
                End If
                If IsNothing(node) = False Then
                    If chkUseInitialFolder.Checked Then
                        ' InStr returns 0 when Tag is Nothing, so untagged archive roots take the
                        ' Else branch.
                        If InStr(node.Tag, "*INITIAL_DIR*") > 0 Then
                            txtRestoreDir.Text = node.Tag.ToString.Replace("*INITIAL_DIR*", "")
                            lbInitialDir.Text = "Source Destination : " & txtRestoreDir.Text
                        Else
                            If File.Exists(node.Text) Then
                                ' For an archive such as "D:\bak\job.zip" this suggests
                                ' "D:\bak\job", a folder named after the archive beside it.
                                txtRestoreDir.Text = Path.GetDirectoryName(node.Text) & "\" & Path.GetFileNameWithoutExtension(node.Text)
                            ElseIf Directory.Exists(node.Text) Then
                                txtRestoreDir.Text = node.Text
                            End If
                            lbInitialDir.Text = "Source Destination : " & txtRestoreDir.Text
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
