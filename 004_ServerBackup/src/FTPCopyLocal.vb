''' <summary>
''' Lets the user pick a local folder and FTP settings, then either downloads the first entry of
''' SelectedFiles from FTP into that folder or, when that entry is an FTP directory, hands its path
''' back without downloading. The caller sets SelectedFiles before showing the form and, after a
''' DialogResult of OK, reads LocalFile, RestorePath, RenameFile and OverwriteFile. The FTP server,
''' user and password start empty and change only through the setup dialog, and the download path
''' reads them directly. On failure, btnProceed_Click shows the error, re-enables the inputs and
''' leaves the form open.
''' </summary>
Public Class FTPCopyLocal
    ''' <summary>
    ''' The setter replaces the whole array. Load reads element 0, so an empty array assigned before
    ''' showing would raise an index error there.
    ''' </summary>
    Private sSelectedFiles(1000) As String
    Private sFTPServer As String = ""
    Private sFTPUsername As String = ""
    Private sFTPPassword As String = ""
    Private sLocalFile As String = ""
    ''' <summary>
    ''' Holds the folder exactly as typed, without the trailing backslash that btnProceed_Click adds
    ''' for building file paths.
    ''' </summary>
    Private sRestorePath As String = ""
    ''' <summary>
    ''' Both flags are replaced from the radio buttons on each Proceed click.
    ''' </summary>
    Private bRename As Boolean = True
    Private bOverwrite As Boolean = False

    Public Property SelectedFiles As String()
        Get
            Return sSelectedFiles
        End Get
        Set(ByVal value As String())
            sSelectedFiles = value
        End Set
    End Property

    Public ReadOnly Property LocalFile As String
        Get
            Return sLocalFile
        End Get
    End Property

    Public ReadOnly Property FTPServer As String
        Get
            Return sFTPServer
        End Get
    End Property

    Public ReadOnly Property FTPUsername As String
        Get
            Return sFTPUsername
        End Get
    End Property

    Public ReadOnly Property FTPPassword As String
        Get
            Return sFTPPassword
        End Get
    End Property

    Public ReadOnly Property OverwriteFile As Boolean
        Get
            Return bOverwrite
        End Get
    End Property

    Public ReadOnly Property RenameFile As Boolean
        Get
            Return bRename
        End Get
    End Property

    Public ReadOnly Property RestorePath As String
        Get
            Return sRestorePath
        End Get
    End Property

    Private Sub FTPCopyLocal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbFile.Text = "File : " & sSelectedFiles(0)
        FadeIn(Me)
    End Sub
    Private Sub FTPCopyLocal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FadeOut(Me)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtSaveFile2.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub btnFTPSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFTPSetup.Click
        Dim sOldFTPInfo As String
        Dim sNewFTPInfo As String
        Dim sNewInfo() As String
        Dim frmFTP As New ftpoptions

        If Trim(sFTPServer) = "" Then sFTPServer = "ftp://"

        frmFTP.txtFTPServer.Text = sFTPServer
        frmFTP.txtUsername.Text = sFTPUsername

        ' The match is case-insensitive through ToUpper, so "anonymous" also disables the password
        ' box.
        If sFTPUsername.ToUpper = "ANONYMOUS" Then
            frmFTP.txtPassword.Enabled = False
        Else
            frmFTP.txtPassword.Enabled = True
        End If

        frmFTP.txtPassword.Text = sFTPPassword

        If frmFTP.ShowDialog = Windows.Forms.DialogResult.OK Then
            sOldFTPInfo = String.Concat(sFTPServer, "*@!*", sFTPUsername, "*@!*", sFTPPassword)
            sNewFTPInfo = frmFTP.NewValues
            ' The comparison is case-sensitive, so an edit that changes only letter case is
            ' applied.
            If sOldFTPInfo <> sNewFTPInfo Then
                sNewInfo = Split(sNewFTPInfo, "*@!*")
                sFTPServer = sNewInfo(0)
                sFTPUsername = sNewInfo(1)
                sFTPPassword = sNewInfo(2)
            End If
        End If

    End Sub

    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        Dim sRestoreLocation As String
        Dim sFileExt As String
        Dim sFile As String
        Dim sLocalFilename As String

        Try

            sRestoreLocation = Trim(txtSaveFile2.Text)

            'Проверка за дестинацията за възстановяване
            If sRestoreLocation = "" Then
                MsgBox("Select download destination!", MsgBoxStyle.Exclamation, "ServerBackup")
                Call btnBrowse_Click(sender, e)
                Exit Sub
            End If

            'Проверка за съществуването и валидността на дестинацията за възстановяване
            If Not IO.Directory.Exists(sRestoreLocation) Then
                MsgBox("Directory : " & sRestoreLocation & " does not exist!", MsgBoxStyle.Exclamation, "ServerBackup")
                Exit Sub
            End If

            sRestorePath = sRestoreLocation
            If Not sRestoreLocation.EndsWith("\") Then sRestoreLocation = String.Concat(sRestoreLocation, "\")

            bRename = rbRename.Checked
            bOverwrite = rbOverwrite.Checked

            ' Every path through the body leaves the Sub, by a message, by success or through the
            ' Catch, so only the first entry is ever used.
            For Each sFile In sSelectedFiles

                'Проверка дали файла не е празно поле
                If sFile = "" Or IsNothing(sFile) Then Exit Sub
                'Проверка за FTP Server
                If Trim(sFTPServer) = "" Or Trim(sFTPUsername) = "" Then
                    MsgBox("Configure FTP Setup in order to proceed!", MsgBoxStyle.Exclamation, "ServerBackup")
                    Exit Sub
                End If

                sFile = Trim(sFile)

                'Проверка дали архива съществува
                If FTPDirExists(sFile, sFTPServer, sFTPUsername, sFTPPassword) Then
                    sLocalFile = sFile
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                    Exit Sub
                End If

                sFileExt = IO.Path.GetExtension(sFile)
                sLocalFilename = String.Concat(sRestoreLocation, IO.Path.GetFileName(sFile))
                If sFileExt <> "" Then sLocalFilename = sLocalFilename.Replace(sFileExt, "")

                'Задаване на файла за запис като уникален файл, в зависимост от избраният начин
                If bRename Then
                    ' The result of CreateOutputFilename is appended to the restore folder.
                    sLocalFilename = String.Concat(sRestoreLocation, CreateOutputFilename(sLocalFilename, sFileExt, "", True, False, "", "", ""))
                ElseIf bOverwrite Then
                    sLocalFilename = String.Concat(sRestoreLocation, IO.Path.GetFileName(sFile))
                End If

                ' The download blocks the UI thread. Controls are re-enabled only in the Catch,
                ' because success closes the form.
                EnableControls(False)

                ' No progress UI and a 36,000,000 ms (ten-hour) timeout. With overwrite False and
                ' the target file already present, DownloadFile throws, and the error is reported
                ' through the Catch.
                My.Computer.Network.DownloadFile(sFile, sLocalFilename, sFTPUsername, sFTPPassword, False, 36000000, bOverwrite)

                sLocalFile = sLocalFilename
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub

            Next

        Catch ex As Exception
            ' On any failure the dialog stays open and the error is shown.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ServerBackup")
            EnableControls(True)
        End Try
    End Sub

    ''' <summary>
    ''' sDir is used as the complete request URI. Listing it succeeds only for a directory, and the
    ''' response stream is opened and closed unread.
    ''' </summary>
    Private Function FTPDirExists(ByVal sDir As String, ByVal sFTPServerName As String, ByVal sFTPUsername As String, ByVal sFTPPassword As String) As Boolean
        Try
            Dim ftpWebRequest As Net.FtpWebRequest = DirectCast(Net.WebRequest.Create(sDir), Net.FtpWebRequest)
            ftpWebRequest.Credentials = New Net.NetworkCredential(sFTPUsername, sFTPPassword)
            ftpWebRequest.Method = Net.WebRequestMethods.Ftp.ListDirectory
            Dim response As Net.FtpWebResponse = DirectCast(ftpWebRequest.GetResponse(), Net.FtpWebResponse)

            Dim st As System.IO.Stream = response.GetResponseStream
            st.Close()

            response.Close()

            'If path does not exist, network will throw this exception
        Catch ex As Net.WebException
            ' A 550 reply (file unavailable) is the only answer read as "not a directory". Every
            ' other error is passed on to the caller.
            Dim Response As Net.FtpWebResponse = DirectCast(ex.Response, Net.FtpWebResponse)
            If Response IsNot Nothing AndAlso Response.StatusCode = Net.FtpStatusCode.ActionNotTakenFileUnavailable Then
                Response.Close()
                Return False
            Else
                If Response IsNot Nothing Then Response.Close()
                Throw
            End If
        End Try
        ' Reached only when the listing raised no exception.
        Return True
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switches every input and button together, so nothing can be changed while a download is
    ''' running.
    ''' </summary>
    Private Sub EnableControls(ByVal bEnable As Boolean)
        txtSaveFile2.Enabled = bEnable
        btnBrowse.Enabled = bEnable
        btnFTPSetup.Enabled = bEnable
        rbOverwrite.Enabled = bEnable
        rbRename.Enabled = bEnable
        btnProceed.Enabled = bEnable
        btnCancel.Enabled = bEnable
    End Sub

End Class
