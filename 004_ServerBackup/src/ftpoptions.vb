''' <summary>
''' Collects FTP connection settings in a dialog and hands them back to the caller as one delimited
''' string. OK trims the three fields and requires a server and a user name. It also requires a
''' password unless the user is anonymous, and ensures the server ends with a slash. It then stores
''' server, user and password joined by the "*@!*" marker in NewValues and returns DialogResult.OK.
''' Cancel only tidies the server box and returns Cancel. The test button passes the same trimmed
''' fields to FTPConnectionSuccess without saving them, and the three buttons swap background
''' bitmaps on mouse events. Load and FormClosing run FadeIn and FadeOut on the form.
''' </summary>
Public Class ftpoptions

    ''' <summary>
    ''' Stays empty, or whatever the caller set, unless OK passes all checks; read it only after an
    ''' OK result.
    ''' </summary>
    Private sNewValues As String = ""

    Public Property NewValues() As String
        Get
            Return sNewValues
        End Get
        Set(ByVal value As String)
            sNewValues = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim sFTPServer As String = Trim(txtFTPServer.Text)
        Dim sUsername As String = Trim(txtUsername.Text)
        ' Trimming means a password of only spaces counts as empty, and surrounding spaces are
        ' never returned.
        Dim sPassword As String = Trim(txtPassword.Text)

        If sFTPServer = "" Then
            MsgBox("You must select an FTP server!", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "ServerBackup")
            txtFTPServer.Focus()
            Exit Sub
        End If

        ' The slash is added only after the empty check, so a blank server is rejected rather than
        ' turned into "/".
        If Not sFTPServer.EndsWith("/") Then
            sFTPServer &= "/"
        End If

        ' The anonymous test compares upper-cased text, so "Anonymous" or "anonymous" also skips
        ' the password check.
        If sUsername = "" Then
            MsgBox("You must select a user name!", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "ServerBackup")
            txtUsername.Focus()
            Exit Sub
        ElseIf sUsername.ToUpper <> "ANONYMOUS" Then
            'Anonymous does not require a password.
            If sPassword = "" Then
                MsgBox("You must select a password!", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "ServerBackup")
                txtPassword.Focus()
                Exit Sub
            End If
        End If
        ' Splitting on the marker yields three parts only when no field itself contains "*@!*". An
        ' anonymous login with no password yields a string ending in the marker, whose last part
        ' is empty.
        sNewValues = sFTPServer & "*@!*" & sUsername & "*@!*" & sPassword

        ' Close raises FormClosing, so FadeOut runs before the dialog returns to its caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only the left button swaps the image; right or middle presses keep the current background.
    ''' </summary>
    Private Sub OK_Button_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles OK_Button.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Image.FromFile throws if the file is missing from the images folder beside the
            ' executable.
            OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    ''' <summary>
    ''' Each event loads a new bitmap from disk rather than reusing a loaded one.
    ''' </summary>
    Private Sub OK_Button_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.MouseHover
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub OK_Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.MouseLeave
        ' Leaving restores the normal image, undoing both hover and pressed looks.
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If Trim(txtFTPServer.Text) = "" Then
            txtFTPServer.Text = "ftp://"
        End If
        If Not Trim(txtFTPServer.Text).EndsWith("/") Then
            txtFTPServer.Text &= "/"
        End If
        ' The caller sees Cancel and should ignore NewValues, which still holds its earlier value.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub Cancel_Button_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Cancel_Button.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub Cancel_Button_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseHover
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub Cancel_Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseLeave
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub txtUsername_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUsername.KeyUp
        ' KeyUp fires after the key reached Text, so this sees the text with the keystroke,
        ' untrimmed. Disabling the box does not clear it, and OK still returns its text.
        If txtUsername.Text.ToUpper = "ANONYMOUS" Then
            txtPassword.Enabled = False
        Else
            txtPassword.Enabled = True
        End If
    End Sub

    Private Sub btnTestFTPConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestFTPConnection.Click
        Dim sFTPServer As String = Trim(txtFTPServer.Text)
        ' Unlike OK, the slash is added before any emptiness check, so a blank server is tested as
        ' "/".
        If Not sFTPServer.EndsWith("/") Then
            sFTPServer &= "/"
        End If
        Dim sUsername As String = Trim(txtUsername.Text)
        Dim sPassword As String = Trim(txtPassword.Text)
        ' Only the slash is normalized here; empty server or user name fields are passed on
        ' unchecked.
        If FTPConnectionSuccess(sFTPServer, sUsername, sPassword) Then
            ' Only success or failure is reported; the fields are not stored and the dialog stays
            ' open.
            MsgBox("FTP Connection success!", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "ServerBackup")
        Else
            MsgBox("FTP Connection error!", MsgBoxStyle.OkOnly + MsgBoxStyle.OkOnly, "ServerBackup")
        End If
    End Sub
    Private Sub btnTestFTPConnection_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnTestFTPConnection.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnTestFTPConnection.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnTestFTPConnection_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFTPConnection.MouseHover
        btnTestFTPConnection.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnTestFTPConnection_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFTPConnection.MouseLeave
        btnTestFTPConnection.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub ftpoptions_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This runs on every way the form closes, including OK, Cancel and the window's own close
        ' box.
        Call FadeOut(Me)
    End Sub

    Private Sub ftpoptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The fade-in starts during Load, before the form is first shown.
        Call FadeIn(Me)
    End Sub
End Class
