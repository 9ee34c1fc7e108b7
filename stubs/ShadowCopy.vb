' Stand-in for the ShadowCopy library (vShadow, a Volume Shadow Copy snapshot of a file's volume).
' Volume Shadow Copy is a Windows service, so here the snapshot is the file itself. Only the
' members that ServerBackup uses.

Namespace ShadowCopy

    Public Class vShadow
        Implements IDisposable

        Private sFile As String

        Public Sub New(ByVal sFilePath As String)
            sFile = sFilePath
        End Sub

        ''' <summary>
        ''' Returns the path from which the file can be read: with no snapshot service, the file's
        ''' own path.
        ''' </summary>
        Public Function StartSnapShot() As String
            Return sFile
        End Function

        ''' <summary>No snapshot was made, so there is nothing to remove.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
