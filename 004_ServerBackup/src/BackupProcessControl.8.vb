' Shows zip-save progress on two progress bars and an info label, and the work may be driven from
' a worker thread. StepEntryProgress receives the library's SaveProgressEventArgs. It either
' stores scaled values in the shared fields iProgressBar2Max, iProgressBar2Value and sLabelInfoMsg
' and passes ProgressBar2SetValues and UpdateLabelInfoMsg to InvokeMethod, or it re-runs itself
' through Invoke and sets ProgressBar2 directly.
Imports Ionic.Zip
Imports Ionic.Zlib
Imports System.Math
Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

    Public Enum CURRENT_BACKUP_STATE
        RUNNING
        ENDED
    End Enum
    Public Enum BACKUP_RESULT
        SUCCESS
        FINISHED_WITH_ERRORS
        FINISHED_WITH_WARNINGS
        INCOMPLETE
        STOPED
        RESUMED
        CANCELED
        FAILED
        RUNNING
    End Enum



    Private Sub SaveCompleted()
        Try
            If Me.lbInfo.InvokeRequired Then
                Me.lbInfo.Invoke(New MethodInvoker(AddressOf SaveCompleted))
                Return
            End If
            ' The ratio is a Double and N0 rounds it to a whole percent, so 40,000,000 bytes after
            ' of 100,000,000 before shows 40%.
            sLabelInfoMsg = String.Format("Done, Compressed {0} files, {1:N0}% of original", _nFilesCompleted, 100 * _totalBytesAfterCompress / _totalBytesBeforeCompress)
            InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Value must lie between Minimum and Maximum or its setter throws, and that exception is
    ''' swallowed here.
    ''' </summary>
    Private Sub ProgressBar2SetValues()
        Try
            ProgressBar2.Minimum = 0
            ProgressBar2.Maximum = iProgressBar2Max
            ProgressBar2.Value = iProgressBar2Value
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Matches StepEntryProgress so that Control.Invoke can call it back with the event args as its
    ''' one argument.
    ''' </summary>
    Private Delegate Sub SaveEntryProgress(ByVal e As SaveProgressEventArgs)

    Private Sub StepEntryProgress(ByVal e As SaveProgressEventArgs)
        Try
            If ProgressBar1.InvokeRequired Then
                Me.ProgressBar2.Minimum = 0
                ' Bytes are divided by one million so that large totals fit an Integer bar, and
                ' 2,500,000,000 bytes becomes 2500.
                iProgressBar2Max = CInt(e.TotalBytesToTransfer / 1000000)
                iProgressBar2Value = CInt(e.BytesTransferred / 1000000)
                InvokeMethod(AddressOf ProgressBar2SetValues, True)
                sLabelInfoMsg = "Compressing : " + e.CurrentEntry.FileName
                InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                If bENABLE_LOG_FILE = True Then
                    objLog.Write2LogFile("Compressing : " + e.CurrentEntry.FileName)
                End If
            Else
                If Me.ProgressBar2.InvokeRequired Then
                    Dim d As New SaveEntryProgress(AddressOf StepEntryProgress)
                    Me.ProgressBar2.Invoke(d, New Object() {e})
                    If bBACKUP_UNDER_TASK_NAME = True Then Return
                Else
                    If Not _saveCanceled Then
                        ' A Maximum still at 1 marks the first event, so the scale is worked out
                        ' once: the total is halved until it fits Int32, and each halving is
                        ' counted in _progress2MaxFactor. For 6,000,000,000 bytes this gives
                        ' 3,000,000,000, then 1,500,000,000, with a factor of 2.
                        If Me.ProgressBar2.Maximum = 1 Then
                            Dim bound As Int64 = e.TotalBytesToTransfer
                            Dim nStep As Int64 = &H7FFFFFFF
                            Me._progress2MaxFactor = 0
                            Do While (bound > nStep)
                                bound = bound / 2
                                Me._progress2MaxFactor += 1
                            Loop
                            If CInt(bound) < 0 Then bound = bound * -1
                            ProgressBar2.Maximum = CInt(bound)
                            sLabelInfoMsg = String.Format("{0} of {1} files...({2})", Me._nFilesCompleted + 1, Me._entriesToZip, e.CurrentEntry.FileName)
                            InvokeMethod(AddressOf UpdateLabelInfoMsg, True)
                        End If
                        ' Shifting right by the same factor keeps Value in step with the scaled
                        ' Maximum, and with a factor of 2, 4,000,000,000 becomes 1,000,000,000.
                        Dim xferred As Int32 = (e.BytesTransferred >> Me._progress2MaxFactor)
                        ProgressBar2.Value = xferred
                        Me.Update()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub SetProgressBars()
        Try
            ' Off the UI thread it re-runs itself through Invoke and then steps ProgressBar1. On
            ' the UI thread it sizes ProgressBar2 to count entries, one step each.
            If Me.ProgressBar1.InvokeRequired Then
                Me.ProgressBar1.Invoke(New MethodInvoker(AddressOf SetProgressBars))
                Me.ProgressBar1.PerformStep()
            Else
                Me.ProgressBar2.Value = 0
                Me.ProgressBar2.Maximum = _entriesToZip
                Me.ProgressBar2.Minimum = 0
                Me.ProgressBar2.Step = 1
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
