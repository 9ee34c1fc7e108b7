Imports System.Threading
Imports System.Security
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Ionic.Zip


Partial Public Class restore
    Inherits System.Windows.Forms.Form

#Region "btnViewLog"
    Private Sub btnViewLog_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.MouseHover
        ' The path is built from the executable's folder; a missing bitmap raises
        ' FileNotFoundException from this handler.
        btnViewLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnViewLog_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewLog.MouseLeave
        ' Restores the normal background that the hover handler replaced.
        btnViewLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub
#End Region
#Region "btnRestoreSelected"
    Private Sub btnRestoreSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestoreSelected.Click
        Try
            ' Both guards return quietly, so the click does nothing when the tree is empty or no
            ' node has been chosen.
            If TreeView1.Nodes.Count <= 0 Then Return
            If IsNothing(selectedNode) Then Return
            ' The flag is set before the thread starts so the worker can see that only the
            ' selected node is wanted.
            bButtonRestoreSelectedPressed = True
            ' InitThread must leave a startable thread in trd, because Start is called on it right
            ' away.
            InitThread()
            trd.Start()
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "ToolStripMenuItemRemove"
    Private Sub ToolStripMenuItemRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRemove.Click
        RemoveItem()
    End Sub
#End Region
#Region "ToolStripMenuItemClearList"
    Private Sub ToolStripMenuItemClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemClearList.Click
        TreeView1.Nodes.Clear()
    End Sub
#End Region
#Region "ToolStripMenuItemRestoreSelected"
    ''' <summary>
    ''' Same start sequence as the Restore Selected button, but this path also switches the start
    ''' button to Stop and disables controls.
    ''' </summary>
    Private Sub ToolStripMenuItemRestoreSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRestoreSelected.Click
        Try
            If TreeView1.Nodes.Count <= 0 Then Return
            If IsNothing(selectedNode) Then Return
            bButtonRestoreSelectedPressed = True
            InitThread()
            trd.Start()
            btnStartStop.Text = "Stop"
            DisableControls()
        Catch ex As Exception

        End Try

    End Sub
#End Region
#Region "TreeView1"
    Private Sub TreeView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseUp
        Try
            ' Only a right click opens the menu; other buttons fall through with no effect.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If TreeView1.Nodes.Count = 0 Then
                    ' Indexes 0 to 3 assume the menu has at least four items; fewer would throw,
                    ' and the empty Catch would skip showing the menu.
                    ContextMenuStrip1.Items(0).Enabled = False
                    ContextMenuStrip1.Items(1).Enabled = False
                    ContextMenuStrip1.Items(2).Enabled = False
                    ContextMenuStrip1.Items(3).Enabled = False
                Else
                    ' Items are re-enabled only while trd is Nothing; otherwise they keep whatever
                    ' Enabled state they had before.
                    If IsNothing(trd) Then
                        ContextMenuStrip1.Items(0).Enabled = True
                        ContextMenuStrip1.Items(1).Enabled = True
                        ContextMenuStrip1.Items(2).Enabled = True
                        ContextMenuStrip1.Items(3).Enabled = True
                    End If
                End If
                ContextMenuStrip1.Show(TreeView1, e.Location)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "chkUseInitialFolder"
    Private Sub chkUseInitialFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseInitialFolder.CheckedChanged
        ' When checked, the restore folder text box and browse button are both locked so the
        ' folder cannot be edited.
        If chkUseInitialFolder.Checked Then
            txtRestoreDir.Enabled = False
            btnBrowseFolder.Enabled = False
        Else
            txtRestoreDir.Enabled = True
            btnBrowseFolder.Enabled = True
        End If
    End Sub
#End Region
#Region "FTP Setup"
    Private Sub btnFTPSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTPSetup.Click
        Try
            For Each nodeFTP As TreeNode In TreeView1.Nodes
                If nodeFTP.Text.ToUpper.StartsWith("FTP://") Then GoTo gg
            Next
gg:
            ' bFTPFrom2Enable picks the dialog: the single-server dialog, or the one with separate
            ' source and second server fields.
            If Not bFTPFrom2Enable Then
                CallFTPServerOptions()
            Else
                CallFTPServerFrom2()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CallFTPServerOptions()
        Try
            Dim NewValues As String
            Dim Values As String
            Dim ftpoptions As New ftpoptions
            ' A blank or whitespace server is stored back as the prefix, so the comparison after
            ' the dialog uses that prefilled value.
            If Trim(sFTPServer) = "" Then sFTPServer = "ftp://"
            ftpoptions.txtFTPServer.Text = sFTPServer
            ftpoptions.txtUsername.Text = sUsername
            ' ToUpper makes the check case-insensitive, so Anonymous also disables the password
            ' box; a Nothing username would throw and the dialog would not open.
            If sUsername.ToUpper = "ANONYMOUS" Then
                ftpoptions.txtPassword.Enabled = False
            Else
                ftpoptions.txtPassword.Enabled = True
            End If
            ftpoptions.txtPassword.Text = sPassword
            If ftpoptions.ShowDialog() = DialogResult.OK Then
                ' Old values are joined with the same separator the dialog uses in NewValues, so
                ' both sides can be compared as one string.
                Values = sFTPServer & "*@!*" & sUsername & "*@!*" & sPassword
                NewValues = ftpoptions.NewValues
                ' Both sides are upper-cased, so an edit that only changes letter case, such as a
                ' password going from abc to ABC, counts as no change.
                If Values.ToUpper <> NewValues.ToUpper Then
                    Dim tmp() As String = Split(NewValues, "*@!*")
                    txtRestore2FTP.Text = tmp(0)
                    sFTPServer = tmp(0)
                    sUsername = tmp(1)
                    sPassword = tmp(2)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CallFTPServerFrom2()
        Try
            Dim NewValuesFrom, NewValues2, Values1, Values2 As String
            Dim ftp As New FTPFrom2
            If Trim(sFTPServer) = "" Then sFTPServer = "ftp://"
            ftp.txtFTPServerFrom.Text = sFTPServer
            ftp.txtFTPUsernameFrom.Text = sUsername
            If sUsername.ToUpper = "ANONYMOUS" Then
                ftp.txtFTPPasswordFrom.Enabled = False
            Else
                ftp.txtFTPPasswordFrom.Enabled = True
            End If
            ftp.txtFTPPasswordFrom.Text = sPassword
            ' The second server gets the same prefill and anonymous handling as the source server
            ' above.
            If Trim(sFTPServer2) = "" Then sFTPServer2 = "ftp://"
            ftp.txtFTPServer2.Text = sFTPServer2
            ftp.txtFTPUsername2.Text = sFTPUsername2
            If sFTPUsername2.ToUpper = "ANONYMOUS" Then
                ftp.txtFTPPassword2.Enabled = False
            Else
                ftp.txtFTPPassword2.Enabled = True
            End If
            ftp.txtFTPPassword2.Text = sFTPPassword2

            If ftp.ShowDialog() = DialogResult.OK Then
                Values1 = sFTPServer & "*@!*" & sUsername & "*@!*" & sPassword
                NewValuesFrom = ftp.NewValuesFrom
                Values2 = sFTPServer2 & "*@!*" & sFTPUsername2 & "*@!*" & sFTPPassword2
                NewValues2 = ftp.NewValues2
                ' Each server's triple is compared and applied on its own, so changing one leaves
                ' the other's stored values untouched.
                If Values1.ToUpper <> NewValuesFrom.ToUpper Then
                    Dim tmp() As String = Split(NewValuesFrom, "*@!*")
                    sFTPServer = tmp(0)
                    sUsername = tmp(1)
                    sPassword = tmp(2)

                End If
                If Values2.ToUpper <> NewValues2.ToUpper Then
                    Dim tmp() As String = Split(NewValues2, "*@!*")
                    ' Here the text box shows the second server, while the source server values
                    ' are stored without appearing in it.
                    txtRestore2FTP.Text = tmp(0)
                    sFTPServer2 = tmp(0)
                    sFTPUsername2 = tmp(1)
                    sFTPPassword2 = tmp(2)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnFTPSetup_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFTPSetup.MouseDown
        ' Only the left button shows the pressed image; the hover and leave handlers swap between
        ' the other two bitmaps.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnFTPSetup.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnFTPSetup_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTPSetup.MouseHover
        btnFTPSetup.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnFTPSetup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFTPSetup.MouseLeave
        btnFTPSetup.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub
#End Region 'FTP Setup
#Region "Restore Options"
    ''' <summary>
    ''' Each radio handler copies its own Checked state; radio buttons in one container raise
    ''' CheckedChanged for both the newly checked and the unchecked button, so the four flags stay
    ''' mutually exclusive.
    ''' </summary>
    Private Sub rbRenameNewFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRenameNewFiles.CheckedChanged
        bRenameNewFiles = rbRenameNewFiles.Checked
    End Sub

    Private Sub rbRestoreOnlyNotExisting_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRestoreOnlyNotExisting.CheckedChanged
        bRestoreOnlyNotExisting = rbRestoreOnlyNotExisting.Checked
    End Sub

    Private Sub rbOverwriteIfOlder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOverwriteIfOlder.CheckedChanged
        bOverwriteIfOlder = rbOverwriteIfOlder.Checked
    End Sub

    Private Sub rbOverwriteAlways_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOverwriteAlways.CheckedChanged
        bOverwriteAlways = rbOverwriteAlways.Checked
    End Sub
#Region "Download Structures and Delegates"
    ''' <summary>
    ''' Field order and fixed string sizes must match the native shell structure for marshalling:
    ''' 260 and 80 are the character lengths of the display-name and type-name buffers.
    ''' </summary>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
    End Structure
    ''' <summary>
    ''' Delegate signature takes one DotNetZip ExtractProgressEventArgs argument.
    ''' </summary>
    Private Delegate Sub ZipProgress(ByVal e As Ionic.Zip.ExtractProgressEventArgs)
#End Region 'Download Structures and Delegates
#End Region
#Region "use Secutiry"
    Private Sub txtRestoreDir_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRestoreDir.TextChanged
        ' TextChanged fires on every edit, including text set from code, so the check runs on each
        ' change.
        CheckValidChars(txtRestoreDir, True)
    End Sub
#End Region 'Security
End Class
