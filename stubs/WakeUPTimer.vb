' Stand-in for the WakeUPTimer library (WakeUP, a timer that wakes the machine from suspend or
' hibernation). A wake timer is a device function, so here the time is only kept. Only the
' members that ServerBackup uses.

Namespace WakeUPTimer

    Public Class WakeUP

        Private dtWakeUp As DateTime

        Public Sub New()
        End Sub

        Public Sub SetWakeUpTime(ByVal dtTime As DateTime)
            dtWakeUp = dtTime
        End Sub

    End Class

End Namespace
