''' <summary>
''' Shows an error message in a dialog that fades in on load and fades out on close. The caller sets
''' ErrorMsg before the form loads, because Load copies it into the text box once. OK passes the
''' stored message to CallErrorReport with False and closes; Cancel only closes. Each button swaps
''' its background bitmap on left mouse-down, hover and leave.
''' </summary>
Public Class errorreport

    ''' <summary>
    ''' Starts empty, so the dialog shows a blank description if ErrorMsg is never set.
    ''' </summary>
    Private sErrorMsg As String = ""
    Public WriteOnly Property ErrorMsg() As String
        Set(ByVal value As String)
            sErrorMsg = value
        End Set
    End Property

    Private Sub errorreport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtErrorDescr.Text = sErrorMsg
        FadeIn(Me)
    End Sub

    Private Sub errorreport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This runs on every close path: OK, Cancel and the window's own close box.
        FadeOut(Me)
    End Sub
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' If CallErrorReport throws, the Catch discards the error and Close is skipped, but
        ' DialogResult is already OK.
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
            CallErrorReport(sErrorMsg, False)
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OK_Button_MouseDown(sender As Object, e As MouseEventArgs) Handles OK_Button.MouseDown
        ' Only the left button changes the image; other buttons leave it as it is.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Each event reads the bitmap again from the images folder beside the executable, and
            ' a missing file throws.
            OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub OK_Button_MouseHover(sender As Object, e As EventArgs) Handles OK_Button.MouseHover
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub OK_Button_MouseLeave(sender As Object, e As EventArgs) Handles OK_Button.MouseLeave
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Cancel_Button_MouseDown(sender As Object, e As MouseEventArgs) Handles Cancel_Button.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub Cancel_Button_MouseHover(sender As Object, e As EventArgs) Handles Cancel_Button.MouseHover
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub Cancel_Button_MouseLeave(sender As Object, e As EventArgs) Handles Cancel_Button.MouseLeave
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub
End Class
