' Stand-in for the Mailer library: MailManager sends a plain text message through
' System.Net.Mail. Only the members that ServerBackup uses.
Imports System.Net.Mail

Namespace Mailer

    Public Class MailManager

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sends the message through the SMTP server (port 25). A failure throws, for the caller
        ''' to catch.
        ''' </summary>
        Public Sub SendMail(ByVal sServer As String, ByVal sFrom As String, ByVal sTo As String, _
                            ByVal sSubject As String, ByVal sBody As String)
            Using msg As New MailMessage(sFrom, sTo, sSubject, sBody)
                Using smtp As New SmtpClient(sServer)
                    smtp.Send(msg)
                End Using
            End Using
        End Sub

    End Class

End Namespace
