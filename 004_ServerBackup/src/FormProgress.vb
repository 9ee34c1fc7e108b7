' Form that fades in on load, and on every close sets its result to Cancel before fading out.
Imports wulib

Public Class FormProgress

    Private Sub FormProgress_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        FadeIn(Me)
    End Sub

    Private Sub FormProgress_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A ShowDialog caller sees Cancel however the form is closed.
        DialogResult = Windows.Forms.DialogResult.Cancel
        FadeOut(Me)
    End Sub

End Class
