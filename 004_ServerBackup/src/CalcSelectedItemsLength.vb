' Totals the file count and byte size of one path on a background thread and shows the running
' result in a ToolStripStatusLabel. The caller sets the shared FileToCheckSize and AddOrRemove
' before StartCalc: True adds the path's files to the totals and False subtracts them, so
' selecting and deselecting keeps one running total. ThreadFileCount handles a single file itself
' and hands folders to the recursive CalcFilesBytesLength, then clears the per-call counters and
' the path. dispose aborts the thread and resets everything.
Imports System.IO
Imports System.Threading
Public Class CalcSelectedItemsLength
    Private trdFileCount As System.Threading.Thread
    ''' <summary>
    ''' These are running totals kept across calculations, and each calculation adds its signed
    ''' per-call counts to them.
    ''' </summary>
    Private iFiles2Backup As Int64 = 0
    Private iTotalSize As Int64 = 0
    ''' <summary>
    ''' These are per-call counters, negative while removing, and they are reset to zero when each
    ''' calculation ends.
    ''' </summary>
    Private iFolderFilesCnt As Int64 = 0
    Private iBytesCnt As Int64 = 0
    Private objArrayItems As ArrayList
    Public Event LabelTotal()

    Private objCtrl2Update As ToolStripStatusLabel
    Public Property Ctrl2Update() As ToolStripStatusLabel
        Get
            Return objCtrl2Update
        End Get
        Set(ByVal value As ToolStripStatusLabel)
            objCtrl2Update = value

        End Set
    End Property
    ReadOnly Property Files2Backup() As Int64
        Get
            Return iFiles2Backup
        End Get
    End Property

    ReadOnly Property TotalSize() As Int64
        Get
            Return iTotalSize
        End Get
    End Property
    ''' <summary>
    ''' ctrl is converted late-bound to ToolStripStatusLabel, so passing any other type fails at run
    ''' time.
    ''' </summary>
    Sub New(ByVal ctrl As Object)
        'Setup the user intelface controls (Labels)
        objCtrl2Update = ctrl
    End Sub
    Public Sub dispose()
        ThreadFileCountDestroy()
    End Sub

    Public Sub StartCalc()
        InitThreadFileCount()
    End Sub


#Region "Multi-Thread"
    ''' <summary>
    ''' Start a thread to Calculate the number of files and the toltal size of
    ''' the selected files/folder on ShowInfoForm fore.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitThreadFileCount()
        Try
            'create the thread
            trdFileCount = New Threading.Thread(AddressOf ThreadFileCount)
            trdFileCount.Name = "ThreadFileCount"
            ' The thread is a background thread, so an unfinished count does not keep the process
            ' alive.
            trdFileCount.IsBackground = True
            trdFileCount.Priority = ThreadPriority.Highest
            trdFileCount.Start()
        Catch ex As Exception
            'General Exception raised !?, exit ...
            Dim strError As String = "ERROR: message=" + ex.Message + " , source=" + ex.Source

        End Try
    End Sub
    ''' <summary>
    ''' Acts only if a thread was started. Besides aborting, it zeroes the totals and shared inputs
    ''' and drops the label, so CtrlUpdate stops writing text.
    ''' </summary>
    Private Sub ThreadFileCountDestroy()
        If Not IsNothing(trdFileCount) Then
            trdFileCount.Abort()
            trdFileCount = Nothing
            iFiles2Backup = 0
            iTotalSize = 0
            FileToCheckSize = ""
            AddOrRemove = False
            iFolderFilesCnt = 0
            iBytesCnt = 0
            objCtrl2Update = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Server Backup - ThreadFileCount
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ThreadFileCount()
        Try
            If Not FileToCheckSize = "" Then
                ' calculate the files-size of the selected files
                Dim iFolderSize As Long
                Dim iCase As Integer = 0
                Dim objInfo As Object = Nothing
                iFolderSize = 0
                'check if the current path is a file or folder
                If System.IO.File.Exists(FileToCheckSize) Then
                    iCase = 1 ' It is a File
                    Dim file As New FileInfo(FileToCheckSize)
                    objInfo = file
                    ' For one file the per-call counters start at zero, so the totals move by
                    ' exactly that file: removing a 500-byte file gives -500 bytes and -1 file.
                    If AddOrRemove Then
                        ' Add File
                        iBytesCnt += file.Length
                        iFolderFilesCnt += 1
                    Else
                        ' Remove File
                        iBytesCnt -= file.Length
                        iFolderFilesCnt -= 1
                    End If
                    iTotalSize += iBytesCnt
                    iFiles2Backup += iFolderFilesCnt
                    InvokeMethod(AddressOf CtrlUpdate, True)
                ElseIf System.IO.Directory.Exists(FileToCheckSize) Then
                    iCase = 2 ' It is aFolder
                    ' The folder's bytes come back from the recursion, while its file count builds
                    ' up in iFolderFilesCnt and is added on the next line.
                    iFolderSize = CalcFilesBytesLength(FileToCheckSize)
                    iTotalSize += iFolderSize
                    iFiles2Backup += iFolderFilesCnt
                    InvokeMethod(AddressOf CtrlUpdate, True)
                End If
                ' Clearing the path makes a later run with no new path skip its work at the empty
                ' check above.
                iFolderFilesCnt = 0
                iBytesCnt = 0
                FileToCheckSize = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Calculate the Files-Bytes-Length of a selected folder
    ''' <param name="sourcePath">Folder to enumerate.</param>
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CalcFilesBytesLength(ByVal sourcePath As String) As Long

        ' The function returns the iBytesCnt field itself, so every level of recursion adds into
        ' one accumulator, and assigning a subfolder's result back leaves it unchanged. Files of
        ' 100 and 200 bytes plus a subfolder file of 50 give 350 bytes and 3 files. An exception
        ' ends the current level and returns what has been counted so far.
        Try
            If (Directory.Exists(sourcePath)) Then
                ' Get Files of Current Directory 

                For Each fileName As String In Directory.GetFiles(sourcePath)
                    Dim file2size As New FileInfo(fileName)
                    If AddOrRemove = True Then
                        ' Add File
                        iBytesCnt += file2size.Length
                        iFolderFilesCnt += 1
                    Else
                        ' Remove File
                        iBytesCnt -= file2size.Length
                        iFolderFilesCnt -= 1
                    End If
                    InvokeMethod(AddressOf CtrlUpdate, True)
                Next

                For Each folderName As String In Directory.GetDirectories(sourcePath)
                    iBytesCnt = CalcFilesBytesLength(folderName)
                    InvokeMethod(AddressOf CtrlUpdate, True)
                Next
            End If

        Catch ex As Exception
            Dim strError As String = "ERROR: message=" + ex.Message + " , source=" + ex.Source
        End Try
        Return iBytesCnt
    End Function

    Private Sub CtrlUpdate()
        Dim strSize As String = ""
        ' Above 1024 bytes the size shows as whole kilobytes with separators, so 1,536,000 bytes
        ' becomes "1,500 KB". At 1024 or less, including negative totals, it shows bytes.
        If TotalSize > 1024 Then
            strSize = Format(TotalSize / 1024, "#,### KB")
        Else
            strSize = Format(TotalSize, "##0 Bytes")
        End If
        ' This is skipped after dispose has dropped the label.
        If Not IsNothing(objCtrl2Update) Then
            objCtrl2Update.Text = "Files to backup : " + Files2Backup.ToString + " , " + "Total size : " + strSize + " , "

        End If

    End Sub
#End Region

End Class
