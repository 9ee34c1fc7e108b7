''' <summary>
''' Licence registration dialog. On load it reads the stored licence value, decrypts it, strips the
''' processor-ID prefix and shows the key only if it occurs within LKEY. On register it validates
''' the typed key the same way and refuses a key equal to the one already stored. It then writes the
''' encrypted "processor ID-key" string as the default value of REG_KEY under the current user,
''' marks the app registered, saves settings and closes any trial warning form. The button handlers
''' swap background bitmaps from the images folder.
''' </summary>
Public Class register

    Private Sub register_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close, including Me.Close after a successful registration, sets DialogResult to
        ' Cancel before the form is passed to FadeOut.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        FadeOut(Me)
    End Sub

    Private Sub register_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim enc As New Security
        Dim dConverted As Date
        Dim sToday As String
        Dim encDate As String
        Dim decDate As String
        Dim decLkey As String
        Dim LkeyFile As String

        dConverted = Now
        ' Eight characters with no separators: two-digit day, two-digit month, four-digit year.
        sToday = Format(dConverted, "ddMMyyyy")
        encDate = enc.EncryptString(sToday)
        decDate = enc.DecryptString(encDate)
        LkeyFile = ReadLicenceKey()

        ' Stored values of 30 characters or fewer count as no key; only longer ones are decrypted.
        If (LkeyFile.Length > 30) Then
            decLkey = enc.DecryptString(LkeyFile)
            ' The stored plain text is processor ID, hyphen, key; removing "CpuId-" leaves just
            ' the key.
            decLkey = decLkey.Replace(CpuId & "-", "")
            ' InStr returns the 1-based position of decLkey inside LKEY, or 0 when absent, so the
            ' key is shown only when it is a substring of LKEY.
            If (InStr(LKEY, decLkey) <= 0) Then
                txtLicenceKey.Text = ""
            Else
                txtLicenceKey.Text = decLkey
            End If
        Else
            txtLicenceKey.Text = ""
        End If
        FadeIn(Me)
    End Sub

    Private Sub btnRegister_Click(sender As System.Object, e As System.EventArgs) Handles btnRegister.Click
        Dim sTxt As String = Trim(txtLicenceKey.Text)
        ' A blank or whitespace-only entry does nothing and shows no message.
        If sTxt.Equals("") Then
            Exit Sub
        End If
        Dim rkey As Microsoft.Win32.RegistryKey
        Dim LkeyFile As String
        Dim encLKEY As String
        Dim decLkey As String


        Dim enc As New Security
        ' Uppercased so the match against LKEY and the stored key ignores the case typed.
        Dim chkLKEY As String = sTxt.ToUpper
        If (chkLKEY.Length > 30) Then
            If (InStr(LKEY, chkLKEY) > 0) Then
                LkeyFile = ReadLicenceKey()
                decLkey = ""
                If LkeyFile.Length > 30 Then
                    decLkey = enc.DecryptString(LkeyFile)
                    decLkey = decLkey.Replace(CpuId & "-", "")
                End If
                ' decLkey stays empty when no long stored value exists, so this matches only a key
                ' already saved.
                If (chkLKEY = decLkey) Then
                    MsgBox("Licence key exists. Program is already been registered!", MsgBoxStyle.OkOnly, "ServerBackup")
                    Return
                End If
                ' Opened writable; CreateSubKey covers the first registration, when the key does
                ' not exist yet.
                rkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REG_KEY, True)
                If IsNothing(rkey) Then
                    rkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REG_KEY)
                End If
                Dim sCpuId As String = GetProcessorID()
                encLKEY = enc.EncryptString(sCpuId & "-" & chkLKEY)
                ' An empty value name sets the registry key's default value.
                rkey.SetValue("", encLKEY, Microsoft.Win32.RegistryValueKind.String)
                IsAppRegistered = True
                MsgBox("Licence key accepted!", MsgBoxStyle.OkOnly, "ServerBackup")
                Form1.ToolStripTxtNotRegistered.Visible = False
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                SBIDVal = "REGISTERED"
                WriteSettings()
                SetTrialFormShown(False)
                ' Closes each open form whose Name is "trialwarning", since registration ends the
                ' trial.
                For Each frm As Form In My.Application.OpenForms
                    If frm.Name = "trialwarning" Then
                        frm.Close()
                    End If
                Next
                Me.Close()
                Return
            Else
                MsgBox("Key is not valid!", MsgBoxStyle.OkOnly, "ServerBackup")
            End If
        Else
            MsgBox("Key is not valid!", MsgBoxStyle.OkOnly, "ServerBackup")
        End If
    End Sub

    Private Sub btnRegister_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnRegister.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            ' Only the left button swaps in the pressed image; each event loads a fresh Image from
            ' a path under the application directory.
            Me.btnRegister.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnRegister_MouseHover(sender As Object, e As System.EventArgs) Handles btnRegister.MouseHover
        Me.btnRegister.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnRegister_MouseLeave(sender As Object, e As System.EventArgs) Handles btnRegister.MouseLeave
        Me.btnRegister.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub
End Class
