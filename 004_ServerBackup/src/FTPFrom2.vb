''' <summary>
''' Collects and checks two sets of FTP connection details, a From group and a To group, in a
''' dialog. OK checks the From group and then the To group. Each check trims the three fields and
''' adds a trailing "/" to the server. It requires a user name, and a password unless the user is
''' anonymous. It then joins server, user and password with "*@!*" and stores the result in the
''' matching property. Test buttons send each group to FTPConnectionSuccess and report the result.
''' Every button swaps its background bitmap on mouse events, and the form fades in on Load and out
''' on FormClosing.
''' </summary>
Public Class FTPFrom2

	''' <summary>
	''' Both stay empty until OK passes validation for their group, or until a caller sets them.
	''' </summary>
	Dim sNewValuesFrom As String = ""
	Dim sNewValues2 As String = ""

	Public Property NewValuesFrom() As String
		Get
			Return sNewValuesFrom
		End Get
		Set(ByVal Value As String)
			sNewValuesFrom = Value
		End Set
	End Property

	''' <summary>
	''' Holds the joined To string in the same three-part "*@!*" format as NewValuesFrom.
	''' </summary>
	Public Property NewValues2() As String
		Get
			Return sNewValues2
		End Get
		Set(ByVal Value As String)
			sNewValues2 = Value
		End Set
	End Property

	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

		' The From group is checked before the To group, and the first failure stops here.
		' DialogResult is then never set and the dialog stays open. NewValuesFrom may already hold
		' the new From text when the To check fails.
		If CheckFTPFromSettings() = False Then
			Exit Sub
		End If

		If CheckFTP2Settings() = False Then
			Exit Sub
		End If

		' This is reached only when both checks returned True, so both properties have just been
		' rewritten from the current text boxes.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Function CheckFTPFromSettings() As Boolean
		Try
			' These locals share their names with the text boxes, so the controls are reached
			' through Me. Trimming here means surrounding spaces never reach the stored string.
			Dim txtFTPServerFrom As String = Trim(Me.txtFTPServerFrom.Text)
			Dim txtFTPUsernameFrom As String = Trim(Me.txtFTPUsernameFrom.Text)
			Dim txtFTPPasswordFrom As String = Trim(Me.txtFTPPasswordFrom.Text)

			If txtFTPServerFrom = "" Then
				MsgBox("You must select an FTP server!", MsgBoxStyle.OkOnly, "ServerBackup")
				Me.txtFTPServerFrom.Focus()
				Return False
			End If
			If txtFTPServerFrom.EndsWith("/") = False Then
				txtFTPServerFrom = txtFTPServerFrom & "/"
			End If
			If txtFTPUsernameFrom = "" Then
				MsgBox("You must select a user name!", MsgBoxStyle.OkOnly, "ServerBackup")
				Me.txtFTPUsernameFrom.Focus()
				Return False
			End If
			' The comparison is case-insensitive on the trimmed name, so "Anonymous " also skips
			' the password check. A password that is typed is still stored.
			If txtFTPUsernameFrom.ToUpper <> "ANONYMOUS" Then
				If txtFTPPasswordFrom = "" Then
					MsgBox("You must select a password!", MsgBoxStyle.OkOnly, "ServerBackup")
					Me.txtFTPPasswordFrom.Focus()
					Return False
				End If
			End If
			sNewValuesFrom = txtFTPServerFrom & "*@!*" & txtFTPUsernameFrom & "*@!*" & txtFTPPasswordFrom
			Return True
		Catch ex As Exception
			' Any exception gives False with no message, so OK leaves the dialog open silently and
			' sNewValuesFrom keeps its earlier value.
			Return False
		End Try
	End Function

	''' <summary>
	''' Same rules as CheckFTPFromSettings, applied to the To group; the result goes into
	''' sNewValues2.
	''' </summary>
	Private Function CheckFTP2Settings() As Boolean
		Try
			Dim sFTPServer2 As String = Trim(Me.txtFTPServer2.Text)
			Dim sFTPUsername2 As String = Trim(Me.txtFTPUsername2.Text)
			Dim sFTPPassword2 As String = Trim(Me.txtFTPPassword2.Text)

			If sFTPServer2 = "" Then
				MsgBox("You must select an FTP server!", MsgBoxStyle.OkOnly, "ServerBackup")
				Me.txtFTPServer2.Focus()
				Return False
			End If
			If sFTPServer2.EndsWith("/") = False Then
				sFTPServer2 = sFTPServer2 & "/"
			End If
			If sFTPUsername2 = "" Then
				MsgBox("You must select a user name!", MsgBoxStyle.OkOnly, "ServerBackup")
				Me.txtFTPUsername2.Focus()
				Return False
			End If
			If sFTPUsername2.ToUpper <> "ANONYMOUS" Then
				If sFTPPassword2 = "" Then
					MsgBox("You must select a password!", MsgBoxStyle.OkOnly, "ServerBackup")
					Me.txtFTPPassword2.Focus()
					Return False
				End If
			End If
			sNewValues2 = sFTPServer2 & "*@!*" & sFTPUsername2 & "*@!*" & sFTPPassword2
			Return True
		Catch ex As Exception
			' As in the From check, an exception gives False silently, and sNewValues2 is not
			' changed.
			Return False
		End Try
	End Function

	Private Sub OK_Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OK_Button.MouseDown
		' Only the left button swaps the image. Other buttons leave the current background in
		' place.
		If e.Button = Windows.Forms.MouseButtons.Left Then
			' The image is read from an "images" folder beside the executable on every event.
			' Image.FromFile throws if that file is missing.
			Me.OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
		End If
	End Sub

	Private Sub OK_Button_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.MouseHover
		' This hover image stays until MouseLeave puts back btnback.bmp. A later MouseDown
		' replaces it with the pressed image.
		Me.OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
	End Sub

	Private Sub OK_Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.MouseLeave
		Me.OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		If Trim(Me.txtFTPServerFrom.Text) = "" Then
			Me.txtFTPServerFrom.Text = "ftp://"
		End If
		If Trim(Me.txtFTPServerFrom.Text).EndsWith("/") = False Then
			Me.txtFTPServerFrom.Text = Me.txtFTPServerFrom.Text & "/"
		End If
		If Trim(Me.txtFTPServer2.Text) = "" Then
			Me.txtFTPServer2.Text = "ftp://"
		End If
		If Trim(Me.txtFTPServer2.Text).EndsWith("/") = False Then
			Me.txtFTPServer2.Text = Me.txtFTPServer2.Text & "/"
		End If
		' Neither property is changed here. A caller reading them after Cancel gets whatever OK or
		' the caller last stored.
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub Cancel_Button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cancel_Button.MouseDown
		If e.Button = Windows.Forms.MouseButtons.Left Then
			Me.Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
		End If
	End Sub

	Private Sub Cancel_Button_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseHover
		Me.Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
	End Sub

	Private Sub Cancel_Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseLeave
		Me.Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
	End Sub

	''' <summary>
	''' KeyUp runs after the pressed key changed Text, so this sees the text with this key. Unlike
	''' validation, the text is not trimmed here.
	''' </summary>
	Private Sub txtFTPUsernameFrom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFTPUsernameFrom.KeyUp
		' The match is exact on the untrimmed text, so "anonymous " with a trailing space keeps
		' the password box enabled. Disabling the box does not clear it, and its text is still
		' stored by validation.
		If Me.txtFTPUsernameFrom.Text.ToUpper = "ANONYMOUS" Then
			Me.txtFTPPasswordFrom.Enabled = False
		Else
			Me.txtFTPPasswordFrom.Enabled = True
		End If
	End Sub

	Private Sub txtFTPUsername2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFTPUsername2.KeyUp
		' This applies the same untrimmed, case-insensitive rule to the To group's password box.
		If Me.txtFTPUsername2.Text.ToUpper = "ANONYMOUS" Then
			Me.txtFTPPassword2.Enabled = False
		Else
			Me.txtFTPPassword2.Enabled = True
		End If
	End Sub

	''' <summary>
	''' The same trimming and trailing "/" rule as validation is applied, but there are no empty or
	''' anonymous checks. The fields are passed exactly as entered.
	''' </summary>
	Private Sub btnTestFTPConnectionFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestFTPConnectionFrom.Click
		' An empty box becomes "/" here and is still sent to the test, because this handler does
		' no empty check.
		Dim SServer As String = Trim(Me.txtFTPServerFrom.Text)
		If SServer.EndsWith("/") = False Then
			SServer = SServer & "/"
		End If
		Dim userName As String = Trim(Me.txtFTPUsernameFrom.Text)
		Dim password As String = Trim(Me.txtFTPPasswordFrom.Text)

		' Only success or failure is shown. No detail from FTPConnectionSuccess reaches the user.
		If FTPConnectionSuccess(SServer, userName, password) = True Then
			MsgBox("FTP Connection success!", MsgBoxStyle.OkOnly, "ServerBackup")
		Else
			MsgBox("FTP Connection error!", MsgBoxStyle.OkOnly, "ServerBackup")
		End If
	End Sub

	Private Sub btnTestFTPConnectionFrom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTestFTPConnectionFrom.MouseDown
		If e.Button = Windows.Forms.MouseButtons.Left Then
			Me.btnTestFTPConnectionFrom.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
		End If
	End Sub

	Private Sub btnTestFTPConnectionFrom_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFTPConnectionFrom.MouseHover
		Me.btnTestFTPConnectionFrom.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
	End Sub

	Private Sub btnTestFTPConnectionFrom_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFTPConnectionFrom.MouseLeave
		Me.btnTestFTPConnectionFrom.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
	End Sub

	Private Sub btnTestFTPConnection2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestFTPConnection2.Click
		' This mirrors the From test for the To group. An empty server is sent as "/", and
		' anonymous is sent with whatever password is typed.
		Dim SServer As String = Trim(Me.txtFTPServer2.Text)
		If SServer.EndsWith("/") = False Then
			SServer = SServer & "/"
		End If
		Dim userName As String = Trim(Me.txtFTPUsername2.Text)
		Dim password As String = Trim(Me.txtFTPPassword2.Text)

		' The result of this test does not change NewValues2. Only OK stores values.
		If FTPConnectionSuccess(SServer, userName, password) = True Then
			MsgBox("FTP Connection success!", MsgBoxStyle.OkOnly, "ServerBackup")
		Else
			MsgBox("FTP Connection error!", MsgBoxStyle.OkOnly, "ServerBackup")
		End If
	End Sub

	Private Sub btnTestFTPConnection2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTestFTPConnection2.MouseDown
		If e.Button = Windows.Forms.MouseButtons.Left Then
			Me.btnTestFTPConnection2.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
		End If
	End Sub

	Private Sub btnTestFTPConnection2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFTPConnection2.MouseHover
		Me.btnTestFTPConnection2.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
	End Sub

	Private Sub btnTestFTPConnection2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFTPConnection2.MouseLeave
		Me.btnTestFTPConnection2.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
	End Sub

	Private Sub FTPFrom2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' FadeOut runs on every close, whether it comes from OK, from Cancel or from the window's
		' own close box.
		FadeOut(Me)
	End Sub

	Private Sub FTPFrom2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		' FadeIn runs once when the form first loads, before the user can type into either group.
		FadeIn(Me)
	End Sub
End Class
