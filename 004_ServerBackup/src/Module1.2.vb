' Shared helper routines for the backup program: input checks, error reporting, connection probes,
' registry flags and upkeep of the task list, plus a list of log folders whose old .log files are
' deleted on request. Error reports go from CallErrorReport to a background thread, which mails
' the text or shows a dialog depending on module settings. Log folders are stored as numbered
' "LOGn=" lines in the LOG_FILES_PATHS_KEEPER file: WriteLOG_FILES_PATHS_KEEPER appends to it, and
' AutoDeleteLogFiles reads it back through ReadLOG_FILES_PATHS_KEEPER. The ThreadErrorReport
' properties, CallErrorReport and ShowErrorReportDialog share the module fields sTrdErrorReportMsg
' and bTrdErrorReportShowDialog.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module Module1

#Region "KEEP PROCESSES LOG FILES"
    ''' <summary>
    ''' Returns True when the trimmed text contains none of the forbidden characters; otherwise it
    ''' warns, moves focus back to the box and returns False. Full path names may contain \ and /,
    ''' plain names may not.
    ''' </summary>
    Public Function CheckValidChars(ByVal objCtrl As TextBox, ByVal bCheckFullPathName As Boolean) As Boolean
        Try
            Dim sCtrlText As String = Trim(objCtrl.Text)
            Dim arDelChrs() As String = Nothing

            ' Each split string ends with a space, so the last array element is empty. The next
            ' step overwrites that slot with the double quote, which adds it to both lists.
            If Not bCheckFullPathName Then
                arDelChrs = Split("\ / : * ? < > | ", " ")
            Else
                arDelChrs = Split(": * ? < > | ", " ")
            End If
            arDelChrs(arDelChrs.Length - 1) = Chr(34)

            Dim sAllowedChrs As String = ""
            Dim bVal As Boolean = False
            Dim sPathRoot As String = System.IO.Path.GetPathRoot(sCtrlText)
            ' The root is removed first so that a drive such as C:\ is not rejected for its colon:
            ' with full-path checking, "C:\data\logs" is reduced to "data\logs" and passes.
            If sPathRoot <> "" Then sCtrlText = sCtrlText.Replace(sPathRoot, "")

            ' The loop also builds the space-separated list of forbidden characters shown in the
            ' warning message.
            For Each sDelChrs As String In arDelChrs
                sAllowedChrs &= sDelChrs.ToString & " "
                If InStr(sCtrlText, sDelChrs) > 0 Then bVal = True
            Next

            If bVal Then
                sAllowedChrs = Trim(sAllowedChrs)
                MsgBox("Chars " & sAllowedChrs & " are not allowed!", _
                       MsgBoxStyle.Exclamation, PROGRAM_NAME)
                objCtrl.Focus()
                Return False
            Else
                Return True
            End If
        Catch ex As Exception

        End Try
        ' A failure during the check counts as invalid input.
        Return False
    End Function

    ''' <summary>
    ''' Write-only access to the message field that ShowErrorReportDialog reads.
    ''' </summary>
    Public WriteOnly Property ThreadErrorReportMsg() As String
        Set(value As String)
            sTrdErrorReportMsg = value
        End Set
    End Property

    Public WriteOnly Property ThreadErrorReportShowDialog() As Boolean
        Set(value As Boolean)
            bTrdErrorReportShowDialog = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the message and flag, then starts a background thread that sends the report, so the
    ''' caller does not wait for the network.
    ''' </summary>
    Public Sub CallErrorReport(ByVal sErrorMsg As String, Optional bShowDialog As Boolean = True)
        ' The thread receives copies of these module fields taken when it is created, so a
        ' second call does not replace the message and flag of the first.
        sTrdErrorReportMsg = sErrorMsg
        bTrdErrorReportShowDialog = bShowDialog
        InitThreadErrorReport()
    End Sub

    Private Sub InitThreadErrorReport()
        Try
            Dim sMsg As String = sTrdErrorReportMsg
            Dim bShow As Boolean = bTrdErrorReportShowDialog
            trdErrorReport = New System.Threading.Thread(New System.Threading.ThreadStart(Sub() SendMailErrorReport(sMsg, bShow)))
            trdErrorReport.IsBackground = True
            ' Background threads do not keep the process alive, so a report still being sent can
            ' be lost when the program exits.
            trdErrorReport.Priority = Threading.ThreadPriority.Highest
            trdErrorReport.Start()
        Catch ex As Exception
            ' A failure to start the thread is swallowed and no report is sent.
            Dim sEx As String = "ERROR: message=" & ex.Message & " , source=" & ex.Source
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless SendErrorReport is set and the connection probe succeeds. When
    ''' WarnBeforeSendingError and bShow are both true it only shows the dialog; otherwise it mails
    ''' sErrorMsg straight away, with the computer name in the sender and the subject. Every
    ''' exception is swallowed.
    ''' </summary>
    Public Sub SendMailErrorReport(ByVal sErrorMsg As String, Optional ByVal bShow As Boolean = True)
        Try
            If SendErrorReport Then
                If Not IsInternetConnectionAvailable() Then Exit Sub

                If WarnBeforeSendingError And bShow Then
                    ' The dialog is opened through InvokeMethod rather than from this background
                    ' thread directly.
                    InvokeMethod(New MethodInvoker(AddressOf ShowErrorReportDialog), True)
                Else
                    Dim mailer As New Mailer.MailManager
                    mailer.SendMail(COMPANY_MAIL_SERVER, My.Computer.Name & "@sender.example", "errorreport@reports.example", _
                                    "ServerBackup Error Report - " & My.Computer.Name, sErrorMsg)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the report dialog modally with the message from the shared field, then disposes it
    ''' after it closes.
    ''' </summary>
    Private Sub ShowErrorReportDialog()
        Dim errorreport As New errorreport
        errorreport.ErrorMsg = sTrdErrorReportMsg
        errorreport.BringToFront()
        errorreport.ShowDialog()
        errorreport.Dispose()
    End Sub

    ''' <summary>
    ''' Probes connectivity with an HTTP GET to a fixed public site. Any exception, including a
    ''' timeout after 5000 ms, DNS failure or an HTTP error status, makes it return False.
    ''' </summary>
    Public Function IsInternetConnectionAvailable() As Boolean
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim uri As New System.Uri("http://www.google.com/")

        request = System.Net.WebRequest.Create(uri)

        Try
            request.Timeout = 5000
            response = request.GetResponse()
            response.Close()
            request = Nothing
            Return True
        Catch ex As Exception
            Dim sErrorMsg As String = ex.Message
            request = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Alternative probe through the InternetCheckConnection declaration, against the same site.
    ''' </summary>
    Public Function IsInternetConnectionAvailable2() As Boolean
        Dim strURL As String = "http://www.google.com"
        Return InternetCheckConnection(strURL, 1, 0)
    End Function
    ''' <summary>
    ''' Alternative probe that pings the same host.
    ''' </summary>
    Public Function IsInternetConnectionAvailable3() As Boolean
        If My.Computer.Network.Ping("www.google.com") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Queries WMI for Win32_Processor. On a machine with several processor entries, the loop
    ''' leaves the ID of the last one in sid.
    ''' </summary>
    Public Function GetProcessorID() As String
        Dim sid As String = ""
        Dim objItem As System.Management.ManagementObject
        Dim objCol As System.Management.ManagementObjectCollection
        Dim objMgt As New System.Management.ManagementObjectSearcher("Select * From Win32_Processor")
        objCol = objMgt.Get
        For Each objItem In objCol
            sid = CStr(objItem.Item("ProcessorID"))
        Next
        objMgt.Dispose()
        objMgt = Nothing
        objItem.Dispose()
        objItem = Nothing
        Return sid
    End Function

    ''' <summary>
    ''' Returns the default value of the registry key named by sRegKey under the current user. If
    ''' the key is missing it is created and "" is returned, and any exception also gives "". When
    ''' the key exists but has no default value, the fallback 0 is converted to the string "0".
    ''' </summary>
    Public Function ReadLicenceKey() As String
        Try
            Dim sLicKey As String = sRegKey
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sLicKey, False)
            Dim sVal As String = ""
            If Not regKey Is Nothing Then
                'ok, let's go on
                sVal = regKey.GetValue("", 0)
                regKey.Close()
                Return sVal
            Else
                Dim regKey1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sRegKey)
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Returns True unless the "Show" value exists and differs from "Yes". A missing key is created
    ''' and gives True; a key with no "Show" value yields the fallback 0, read as "0", which gives
    ''' False.
    ''' </summary>
    Public Function ShowTrialForm() As Boolean
        Try
            Dim sLicKey As String = sRegApp & "Show"
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sLicKey, False)
            Dim sVal As String = ""
            If Not regKey Is Nothing Then
                'ok, let's go on
                sVal = regKey.GetValue("Show", 0)
                regKey.Close()
                If sVal <> "Yes" Then
                    Return False
                Else
                    Return True
                End If
            Else
                Dim regKey1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sLicKey)
            End If
        Catch ex As Exception
        End Try
        Return True
    End Function
    ''' <summary>
    ''' The stored value is the inverse of the argument: True writes "No", so a later ShowTrialForm
    ''' returns False, and False writes "Yes". If the key does not exist it is created before the
    ''' value is written.
    ''' </summary>
    Public Sub SetTrialFormShown(ByVal bShow As Boolean)
        Dim sShow As String = "Yes"
        If bShow Then sShow = "No"

        Dim sKey As String = sRegApp & "Show"
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKey, True)
        Dim sVal As String = ""
        If Not regKey Is Nothing Then
            'ok, let's go on
            sVal = regKey.GetValue("", 0)
            regKey.SetValue("Show", sShow)
            regKey.Close()
        Else
            Dim regKey1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKey)
            regKey1.SetValue("Show", sShow)
        End If
    End Sub

    ''' <summary>
    ''' Records a log folder and its retention in days as "LOGn=folder&lt;DELIMITER&gt;days", where
    ''' n is the number of lines already held. A value that already appears after the first "=" on
    ''' any line is not added again. The file is created empty if it does not exist yet.
    ''' </summary>
    Public Sub WriteLOG_FILES_PATHS_KEEPER(ByRef sLogFilename As String, ByVal iDays2Del As Integer)
        Try
            If Not IO.File.Exists(LOG_FILES_PATHS_KEEPER) Then
                IO.File.Create(LOG_FILES_PATHS_KEEPER).Close()
            End If

            ' CopyFileData may return Nothing; an empty list is used in that case.
            Dim arPaths2Log As Collections.ArrayList = CopyFileData(LOG_FILES_PATHS_KEEPER)
            If IsNothing(arPaths2Log) Then
                arPaths2Log = New Collections.ArrayList
            End If
            Dim sLogFilenameValue As String = sLogFilename & DELIMITER & CStr(iDays2Del)

            If Not ExistsValueInArrayList(arPaths2Log, sLogFilenameValue) Then
                arPaths2Log.Add("LOG" & CStr(arPaths2Log.Count) & "=" & sLogFilenameValue)
            End If

            'add to file
            WriteFileData(arPaths2Log, LOG_FILES_PATHS_KEEPER, "LOG" & CStr(arPaths2Log.Count) & "=", sLogFilenameValue)

        Catch ex As Exception
            ' Errors are reported to the user rather than thrown.
            MsgBox(ex.Message & " WRITELOG_FILES_PATHS_KEEPER", 0, PROGRAM_NAME)
        End Try
    End Sub
    ''' <summary>
    ''' Compares only the part after the first "=". A line without "=" makes InStr return 0, so Mid
    ''' starts at position 1 and the whole line is compared.
    ''' </summary>
    Private Function ExistsValueInArrayList(ByVal ar As Collections.ArrayList, ByVal sValue As String) As Boolean
        For Each sDetails As String In ar
            ' The text after the first = in each line must equal the whole value.
            If Mid(sDetails, InStr(sDetails, "=") + 1) = sValue Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns every line of the keeper file, or an empty list if the file does not exist. On a
    ''' read error it shows a message and returns the lines read so far.
    ''' </summary>
    Public Function ReadLOG_FILES_PATHS_KEEPER() As Collections.ArrayList
        Dim ar As New Collections.ArrayList
        Dim sr As IO.StreamReader
        Try

            If IO.File.Exists(LOG_FILES_PATHS_KEEPER) Then
                sr = New IO.StreamReader(LOG_FILES_PATHS_KEEPER)
                ' The loop body runs once before EndOfStream is checked, so an empty file yields
                ' one Nothing entry; AutoDeleteLogFiles skips it because Trim turns it into "".
                Do
                    ar.Add(sr.ReadLine())
                Loop While Not sr.EndOfStream
                sr.Close()
                sr.Dispose()
                sr = Nothing
            End If

        Catch ex As Exception
            sr = Nothing
            MsgBox(ex.Message & " READLOG_FILES_PATHS_KEEPER", 0, PROGRAM_NAME)
        End Try
        Return ar

    End Function

    ''' <summary>
    ''' Deletes every *.log file in each recorded folder whose creation time is at least the
    ''' recorded number of days away from now. A retention of 0 or less keeps all files.
    ''' </summary>
    Public Sub AutoDeleteLogFiles()
        Try
            Dim sLogFilename As String = ""
            Dim arPaths2Log As ArrayList = ReadLOG_FILES_PATHS_KEEPER()
            If Not IsNothing(arPaths2Log) AndAlso arPaths2Log.Count > 0 Then

                Dim iKounter As Integer = 0
                For Each sLogFilenameTmp As String In arPaths2Log
                    If Trim(sLogFilenameTmp) <> "" Then
                        ' The prefix removed is "LOG" plus the count of non-blank lines seen so
                        ' far. For example, the second non-blank line loses "LOG1=" only if it was
                        ' written with that number; otherwise the prefix stays on the folder name
                        ' and Directory.Exists fails.
                        sLogFilenameTmp = sLogFilenameTmp.Replace("LOG" & iKounter & "=", "")
                        Dim arLogFilename As String() = Split(sLogFilenameTmp, DELIMITER)
                        Dim sFolder As String = arLogFilename(0)
                        ' A missing or non-numeric day field throws here; the outer Catch then
                        ' silently ends the whole pass.
                        Dim iDays2Del As Integer = CInt(arLogFilename(1))
                        If iDays2Del > 0 Then
                            If IO.Directory.Exists(sFolder) Then
                                Dim dirInfo As New System.IO.DirectoryInfo(sFolder)
                                Dim fsInfos() As System.IO.FileInfo = dirInfo.GetFiles("*.log")
                                For Each fsInfo As System.IO.FileInfo In fsInfos
                                    Dim fi As New IO.FileInfo(fsInfo.FullName)
                                    ' Math.Abs makes the comparison independent of the argument
                                    ' order. With iDays2Del = 7, a file created 9 days ago gives 9
                                    ' >= 7 and is deleted, while one created 3 days ago is kept.
                                    Dim iDiffDays As Integer = Math.Abs(DateDiff(DateInterval.Day, Now, fi.CreationTime))
                                    If iDiffDays >= iDays2Del Then
                                        sLogFilename = fsInfo.FullName
                                        Try
                                            ' Attributes are reset to normal first so that
                                            ' read-only files can be deleted; a file that still
                                            ' cannot be removed is skipped.
                                            SetAttr(sLogFilename, vbNormal)
                                            System.IO.File.Delete(sLogFilename)
                                            SetNotifyInfo("Deleting log files...", "Deleting log files...")
                                        Catch exDel As Exception
                                        End Try
                                    End If

                                Next
                            End If
                        End If
                        iKounter += 1
                    End If
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Formats d with the current culture's short date and long time patterns, then forces a
    ''' 24-hour clock and the separators "/" and ":". For example, a time pattern of "h:mm:ss tt"
    ''' becomes "HH:mm:ss", so 3:05 PM prints as "15:05:00".
    ''' </summary>
    Public Function FormatDateFromRegional(ByVal d As Date) As String
        Dim bIs24HoursFormat As Boolean = True
        Dim sTxt As String = ""
        Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        Dim dtfi As System.Globalization.DateTimeFormatInfo = ci.DateTimeFormat
        Dim sShortDatePattern As String = dtfi.ShortDatePattern
        Dim sLongTimePattern As String = dtfi.LongTimePattern
        Dim sDateSeparator As String = dtfi.DateSeparator
        Dim sTimeSeparator As String = dtfi.TimeSeparator
        Dim sFullDateTimePattern As String = dtfi.FullDateTimePattern
        If bIs24HoursFormat Then
            sLongTimePattern = Trim(sLongTimePattern.Replace("tt", ""))
            sLongTimePattern = sLongTimePattern.Replace("h", "HH")
        End If

        sTxt = d.ToString(sShortDatePattern & " " & sLongTimePattern)
        sTxt = sTxt.Replace(sDateSeparator, "/")
        sTxt = sTxt.Replace(sTimeSeparator, ":")
        ' CDate throws when the built text cannot be read back as a date in the current culture,
        ' and that exception reaches the caller because nothing here catches it.
        Dim dtTest As Date = CDate(sTxt)
        Return sTxt
    End Function
    ''' <summary>
    ''' Tests an FTP login by uploading a small temporary file and then deleting it on the server.
    ''' Returns True only if the upload and the delete both succeed, and False on any exception.
    ''' </summary>
    Public Function FTPConnectionSuccess(ByVal sFTPServer As String, ByVal sUsername As String, ByVal sPassword As String) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim sInitialDir As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim specifiedFTPFile As String = sInitialDir & "\" & "testconn1.txt"
            Dim sw As New System.IO.StreamWriter(specifiedFTPFile, False, System.Text.Encoding.UTF8)
            sw.WriteLine("test ftp connection")
            sw.Close()
            sw.Dispose()
            sw = Nothing

            ' The file name is appended directly to sFTPServer, so the server address has to end
            ' with "/" for the file to land inside that directory.
            Dim request As System.Net.FtpWebRequest = DirectCast(Net.FtpWebRequest.Create(sFTPServer + "testconn1.txt"), Net.FtpWebRequest)
            ' A user name of "anonymous", in any letter case, is sent with an empty password
            ' instead of sPassword.
            If sUsername.ToUpper = "ANONYMOUS" Then
                request.Credentials = New Net.NetworkCredential(sUsername, "")
            Else
                request.Credentials = New Net.NetworkCredential(sUsername, sPassword)
            End If
            request.Method = System.Net.WebRequestMethods.Ftp.UploadFile
            Dim b() As Byte = System.IO.File.ReadAllBytes(specifiedFTPFile)

            Using s As IO.Stream = request.GetRequestStream()
                s.Write(b, 0, b.Length)
                s.Close()
                s.Dispose()
            End Using

            'delete after uploaded
            System.IO.File.Delete(specifiedFTPFile)

            'delete on server
            request = DirectCast(Net.FtpWebRequest.Create(sFTPServer + "testconn1.txt"), Net.FtpWebRequest)
            request.Method = System.Net.WebRequestMethods.Ftp.DeleteFile
            If sUsername.ToUpper = "ANONYMOUS" Then
                request.Credentials = New Net.NetworkCredential(sUsername, "")
            Else
                request.Credentials = New Net.NetworkCredential(sUsername, sPassword)
            End If
            Dim response As System.Net.FtpWebResponse = DirectCast(request.GetResponse(), System.Net.FtpWebResponse)
            response.Close()

            bRet = True
        Catch ex As Exception
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Rebuilds the task list from the path-name column of its current rows and keeps the earlier
    ''' selection. Rows are reselected by matching path text, not by position.
    ''' </summary>
    Public Sub ReloadTasksListView()
        Try
            ' With no rows there is nothing to rebuild, so the watcher list and status texts are
            ' left as they are.
            If Form1.lvTasks.Items.Count <= 0 Then Exit Sub

            'get selected item before reload the tasks listview
            Dim sel As ListView.SelectedListViewItemCollection = Form1.lvTasks.SelectedItems

            Dim arSel As New ArrayList
            For Each objItem As ListViewItem In sel
                arSel.Add(objItem.SubItems(COL_PATHNAME_NUM).Text)
            Next

            Dim ar As New ArrayList
            For Each lvItem As ListViewItem In Form1.lvTasks.Items
                ar.Add(Form1.lvTasks.Items(lvItem.Index).SubItems(COL_PATHNAME_NUM).Text)
            Next

            Form1.lvTasks.Items.Clear()
            Dim iInd As Integer = 0
            For Each sTmp As String In ar
                ' A row is reselected only if AddExistingTask returns a valid index for it.
                Dim iIndex As Integer = AddExistingTask(sTmp, -1, False)
                'select again the rows that were selected before the reload
                If iIndex > -1 AndAlso arSel.Contains(sTmp) Then Form1.lvTasks.Items(iIndex).Selected = True
            Next

            For Each row As ListViewItem In Form1.lvTasks.Items
                ' Odd-indexed rows are shaded light gray, giving alternating row colours after the
                ' rebuild.
                If row.Index Mod 2 <> 0 Then 'the shade
                    row.BackColor = Color.LightGray
                End If
            Next row

            Form1.lvTasks.Select()
            ' The watcher list and the first two status strip items are cleared because they
            ' described the previous rows. Any error during the reload is swallowed.
            Form1.lvWatcher.Items.Clear()
            Form1.StatusStrip1.Items(0).Text = ""
            Form1.StatusStrip1.Items(1).Text = ""

        Catch ex As Exception

        End Try

    End Sub

End Module
