Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FadeIn(Me)

        'Application title
        ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing"
        ' The label is replaced with the assembly name only when the assembly title is empty. A
        ' non-empty title leaves the Initializing text in place. The replacement text matches no
        ' Case in Timer1_Tick, so its dots never animate.
        If My.Application.Info.Title <> "" Then
        Else
            'If the application title is missing, use the application name, without the extension
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        Version.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString)

        ' Copyright info
        Copyright.Text = "Copyright © " & " 2010-2011 QuabeLix32"
    End Sub

    Private Sub SplashScreen1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FadeOut(Me)
    End Sub

    ''' <summary>
    ''' This tick counter is shared across Timer1_Tick calls and is never reset, so each splash
    ''' instance closes only once.
    ''' </summary>
    Dim iCount As Integer = 0
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick moves the title one step through a loop of zero to six dots, going back to
        ' none after six. Any other text falls through unchanged.
        Select Case Me.ApplicationTitle.Text
            Case "ServerBackup" & vbCrLf & "Initializing"
                Me.ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing."
            Case "ServerBackup" & vbCrLf & "Initializing."
                Me.ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing.."
            Case "ServerBackup" & vbCrLf & "Initializing.."
                Me.ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing..."
            Case "ServerBackup" & vbCrLf & "Initializing..."
                Me.ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing...."
            Case "ServerBackup" & vbCrLf & "Initializing...."
                Me.ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing....."
            Case "ServerBackup" & vbCrLf & "Initializing....."
                Me.ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing......"
            Case "ServerBackup" & vbCrLf & "Initializing......"
                Me.ApplicationTitle.Text = "ServerBackup" & vbCrLf & "Initializing"
        End Select
        ' Counting from 0, the first two ticks only increment. The third tick sees iCount = 2,
        ' stops the timer before Close, and no further tick runs. For example, the title shows
        ' one, two and then three dots, and the form closes.
        If iCount = 2 Then
            Me.Timer1.Enabled = False
            Me.Close()
        Else
            iCount = iCount + 1
        End If
    End Sub

End Class
