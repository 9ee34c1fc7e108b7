Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Runs test code on one thread with a message loop. The program's default forms (My.Forms) are
''' kept per thread, so every test must reach Form1 from this same thread, as the program does.
''' </summary>
Public NotInheritable Class UiThread

    Private Shared ctlInvoker As Control
    Private Shared exThread As Exception
    Private Shared ReadOnly objLock As New Object

    Public Shared Sub Run(ByVal actTest As Action)
        SyncLock objLock
            If ctlInvoker Is Nothing Then
                Dim evReady As New ManualResetEvent(False)
                Dim trd As New Thread(Sub()
                                          ' An exception in an event handler fails the test instead of opening Mono's dialog.
                                          AddHandler Application.ThreadException, Sub(sender, e) exThread = e.Exception
                                          ctlInvoker = New Control
                                          ctlInvoker.CreateControl()
                                          Dim h As IntPtr = ctlInvoker.Handle
                                          evReady.Set()
                                          Application.Run()
                                      End Sub)
                trd.IsBackground = True
                trd.SetApartmentState(ApartmentState.STA)
                trd.Start()
                evReady.WaitOne()
            End If
        End SyncLock
        Dim exError As Exception = Nothing
        exThread = Nothing
        ctlInvoker.Invoke(New MethodInvoker(Sub()
                                                Try
                                                    actTest()
                                                Catch ex As Exception
                                                    exError = ex
                                                End Try
                                            End Sub))
        If exError Is Nothing Then exError = exThread
        If exError IsNot Nothing Then Throw New Exception(exError.ToString, exError)
    End Sub

    ''' <summary>
    ''' Lets the message loop run (timers, worker threads' Invoke) until fnDone or the timeout.
    ''' </summary>
    Public Shared Function WaitFor(ByVal fnDone As Func(Of Boolean), ByVal iSeconds As Integer) As Boolean
        Dim dtEnd As DateTime = Now.AddSeconds(iSeconds)
        Do
            Dim bDone As Boolean = False
            Run(Sub() bDone = fnDone())
            If bDone Then Return True
            Thread.Sleep(200)
        Loop While Now < dtEnd
        Return False
    End Function

End Class

<CollectionDefinition("UI", DisableParallelization:=True)>
Public Class UiCollection
    Implements ICollectionFixture(Of UiCleanup)
End Class

''' <summary>
''' After the last UI test the windows are disposed and the finalizers run while the display is
''' still open: Mono's finalizers of window parts fail once it is gone, and so would the run.
''' </summary>
Public Class UiCleanup
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        UiThread.Run(Sub()
                         For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
                             frm.Dispose()
                         Next
                     End Sub)
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Class
