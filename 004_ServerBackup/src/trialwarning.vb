''' <summary>
''' Warns the user that this is a trial build, using bitmap-backed buttons whose images change on
''' hover, press and leave. The OK button opens the register form as a modal dialog. Cancel records
''' the don't-warn checkbox through SetTrialFormShown and closes this form, whose FormClosing
''' handler fades it out. The checkbox also records its value as soon as it changes, so the setting
''' is stored even if the form closes another way.
''' </summary>
Public Class trialwarning

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim frm As New register()
        ' ShowDialog blocks until the register form closes. Its result, even OK, changes nothing
        ' here, and this form stays open.
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then

        End If
    End Sub

    Private Sub OK_Button_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OK_Button.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Images are read from an images folder beside the application each time the event
            ' fires, and Image.FromFile throws if the file is missing. Only a left-button press
            ' shows the pressed image.
            OK_Button.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub OK_Button_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.MouseHover
        OK_Button.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub OK_Button_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.MouseLeave
        ' Leaving the button restores its normal background image.
        OK_Button.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Setting DialogResult before Close lets a caller that opened this form with ShowDialog
        ' receive Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' The checkbox value is written here as well as in chkDontWarnTrial_CheckedChanged, so its
        ' final state is stored when the warning is dismissed.
        SetTrialFormShown(chkDontWarnTrial.Checked)
        Me.Close()
    End Sub

    Private Sub Cancel_Button_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cancel_Button.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Cancel_Button.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub Cancel_Button_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseHover
        Cancel_Button.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub Cancel_Button_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseLeave
        Cancel_Button.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub trialwarning_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FadeOut(Me)
    End Sub

    Private Sub trialwarning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The notice text is set before FadeIn, so the form appears with its content already
        ' filled.
        RichTextBox1.Text = "This is a 30 day trial version of ServerBackup. To register press register below and enter the licence key given to you, otherwise the program will expire in 30 days from now."
        FadeIn(Me)
    End Sub

    Private Sub chkDontWarnTrial_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDontWarnTrial.CheckedChanged
        SetTrialFormShown(chkDontWarnTrial.Checked)
    End Sub
End Class
