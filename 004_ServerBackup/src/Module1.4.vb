' Helpers for a backup tool. They turn lists of dates into sorted local short dates and find the
' next run date that falls on a wanted weekday. They also pick file names that don't clash with
' existing local files, FTP files or saved task files, by adding a two-digit counter in
' parentheses. CreateOutputFilename uses FTPFileExists when asked to check the server.
' OpenTaskList reads task-list files whose first line lists task files, adds each task to the main
' form's list view, and records the list file as a recent file and the current save path.
Imports System.IO
Imports System.Net
Partial Module Module1

''' <summary>
''' Converts in two passes. The first rewrites every entry in a fixed year-first, 24-hour form so
''' the list can be sorted as text. The second rewrites each sorted entry with the installed UI
''' culture's short date and short time patterns joined by a space.
''' </summary>
Private Function ShortDates(ByVal arDates As ArrayList) As ArrayList
    Try
        Dim i As Integer = 0
        Dim sDate As String = ""

        '//transform the dates to short dates for the user's local settings
        Dim sDateSeparator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.DateSeparator
        Dim sPMDesignator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.PMDesignator
        Dim sShortDatePattern As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.ShortDatePattern
        Dim sShortTimePattern As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.ShortTimePattern
        Dim sTimeSeparator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.TimeSeparator
        ' The list is changed in place as well as returned; an entry CDate cannot parse raises the
        ' error to the caller, leaving the list partly converted.
        For i = 0 To arDates.Count - 1
            sDate = CStr(arDates(i))
            ' CDate parses the entry under the current culture, so the input must be readable
            ' there before it is normalised.
            sDate = CDate(sDate).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
            arDates(i) = sDate
        Next
        ' Sorts the year-first 24-hour strings as text, which matches chronological order.
        arDates.Sort()

        For i = 0 To arDates.Count - 1
            sDate = CStr(arDates(i))
            ' Re-parsing the normalised text is reliable because the year-first form is
            ' unambiguous.
            sDate = CDate(sDate).ToString(sShortDatePattern + " " + sShortTimePattern)
            arDates(i) = sDate
        Next
    Catch ex As Exception
        Throw
    End Try

    Return arDates
End Function

''' <summary>
''' Steps forward one day at a time from dd, keeping its time of day. It returns the first date
''' whose weekday name occurs in sWantedDays and which is not earlier than now. For example, with dd
''' on a Friday that has already passed and "Monday,Wednesday" wanted, it tries Saturday, Sunday and
''' then Monday, which it returns.
''' </summary>
Private Function FindDay2Add(ByVal dd As DateTime, sWantedDays As String) As DateTime
    Try
        sWantedDays = Trim(sWantedDays)
        Do
            ' DayOfWeek.ToString gives English names, so sWantedDays must use English day names;
            ' the case-insensitive substring test needs no exact separators.
            If InStr(sWantedDays.ToUpper(), dd.DayOfWeek.ToString().ToUpper()) > 0 Then
                ' A matching weekday that is already in the past is skipped, so the result is
                ' never before now.
                If DateDiff(DateInterval.Second, Now, dd) < 0 Then
                    dd = dd.AddDays(1)
                Else
                    Return dd
                End If
            Else
                dd = dd.AddDays(1)
            End If
        Loop
    Catch ex As Exception
        ' Any failure, such as stepping past the largest DateTime, gives the current moment
        ' instead.
        dd = Now
    End Try
    Return dd
End Function

Private Function FindDay2Add_OLD(ByVal dd As DateTime, sWantedDays As String) As DateTime
    Try
        sWantedDays = Trim(sWantedDays)
        Dim sCurrentDay As String = dd.DayOfWeek.ToString().ToUpper()
        Dim sWantedDay As String = ""
        Dim pos As Integer = InStr(sWantedDays.ToUpper(), sCurrentDay)
        If pos > 0 Then
            '//set return value with the found position with the current day of the week
            sWantedDay = sWantedDays.ToUpper().Substring(pos - 1, sWantedDays.IndexOf(",", pos - 1) - (pos - 1))
        Else
            '//set return value with the first created day of the week
            sWantedDay = sWantedDays.ToUpper().Substring(0, sWantedDays.IndexOf(",", 0))
        End If
        If sWantedDay.ToUpper() = sCurrentDay.ToUpper() And DateDiff(DateInterval.Second, Now, dd) > 0 Then
            Return dd
        End If

        Dim arDays() As String = Split(sWantedDays, ",")
        For i As Integer = 0 To arDays.Length - 1
            sWantedDay = Trim(arDays(i))
            Dim idx As Integer = GetDayIndex(sWantedDay)
            Dim ii As Integer = GetDayIndex(sCurrentDay)
            If idx > ii Then
                dd = dd.AddDays(idx - ii)
                If dd.DayOfWeek.ToString().ToUpper() = sWantedDay.ToUpper() Then Exit For
            ElseIf idx = 0 And ii = 6 Then
                '//current day is saturday and we want sunday (next day)
                dd = dd.AddDays(1)
                Exit For
            ElseIf idx < ii Then
            End If
        Next
    Catch ex As Exception
        dd = New DateTime()
    End Try
    Return dd
End Function

''' <summary>
''' Maps an English day name, in any case, to 0 for Sunday through 6 for Saturday, the same order as
''' DayOfWeek; any other text gives -1.
''' </summary>
Private Function GetDayIndex(ByVal sDay As String) As Integer
    Dim idx As Integer = -1
    sDay = sDay.ToUpper()
    If sDay = "SUNDAY" Then
        idx = 0
    ElseIf sDay = "MONDAY" Then
        idx = 1
    ElseIf sDay = "TUESDAY" Then
        idx = 2
    ElseIf sDay = "WEDNESDAY" Then
        idx = 3
    ElseIf sDay = "THURSDAY" Then
        idx = 4
    ElseIf sDay = "FRIDAY" Then
        idx = 5
    ElseIf sDay = "SATURDAY" Then
        idx = 6
    End If
    Return idx
End Function

''' <summary>
''' Returns only the file name part of the first free candidate. For a local file, if dir\name plus
''' sExtension exists, it tries name(01), name(02) and so on. For example, if data.zip and
''' data(01).zip exist, it returns data(02), or data(02).zip when bAddExt is True.
''' </summary>
Public Function CreateOutputFilename(ByVal sFileName As String, ByVal sExtension As String, ByVal sLastFileName As String, Optional bAddExt As Boolean = False, Optional bCheckInFTP As Boolean = False, Optional ByVal sServer As String = "", Optional ByVal sUser As String = "", Optional ByVal sPass As String = "") As String
    Dim sFn As String = ""
    Dim i As Integer = 1
    Try
        Dim dir As String = ""
        ' For an FTP check, the server address stands in for the directory, and a trailing slash
        ' is added so it can be stripped from sFileName and joined with the subfolder.
        If bCheckInFTP = False Then
            dir = Path.GetDirectoryName(sFileName) + "\"
        Else
            dir = sServer
            If dir.EndsWith("/") = False Then dir += "/"
        End If
        Dim s As String = Path.GetFileName(sFileName)
        sFileName = sFileName.Replace(dir, "")
        Dim sSubDir As String = Path.GetDirectoryName(sFileName)
        Dim sFileNameWithoutExt As String = ""

        If bCheckInFTP = False Then
            sFileNameWithoutExt = dir + s + sExtension
        Else
            sFileNameWithoutExt = dir + sSubDir + "\" + s + sExtension
        End If
        If bCheckInFTP = False Then
            If File.Exists(sFileNameWithoutExt) Then
                Do
                    ' Format(i, "00") pads the counter to two digits; from 100 onward it simply
                    ' grows longer.
                    sFileNameWithoutExt = dir + s + "(" + Format(i, "00") + ")" + sExtension
                    i += 1
                Loop While File.Exists(sFileNameWithoutExt) = True
            End If
        Else
            ' Each candidate costs one FTP request, so a name with many taken numbers makes many
            ' round trips.
            If FTPFileExists(sFileNameWithoutExt, sUser, sPass) Then
                Do
                    sFileNameWithoutExt = dir + sSubDir + "\" + s + "(" + Format(i, "00") + ")" + sExtension
                    i += 1
                Loop While FTPFileExists(sFileNameWithoutExt, sUser, sPass) = True
            End If '//end if ... then
        End If  '//end if ... else
        If bAddExt = False Then
            sFileNameWithoutExt = sFileNameWithoutExt.Replace(sExtension, "")
        End If
        sFn = Path.GetFileName(sFileNameWithoutExt)
        Return sFn
    Catch ex As Exception
        ' On any error the name gets a random number in parentheses instead of a checked counter.
        ' The extension is added only if bAddExt is set and the input had no extension of its own.
        Dim rand = New Random
        Dim sName = Path.GetFileNameWithoutExtension(sFileName)
        sFn = sName + "(" + CStr(rand.Next()) + ")"
        If bAddExt = True Then
            Dim sExt As String = Path.GetExtension(sFileName)
            If sExt = "" Then
                sFn += sExtension
            End If
        End If
    End Try
    Return sFn
End Function
''' <summary>
''' Returns the input path unchanged when no file is there. Otherwise it returns a full path whose
''' counter starts at (02), for example report.txt becoming report(02).txt, then report(03).txt if
''' that is also taken.
''' </summary>
Public Function RenameNewFile(ByVal sFile2Rename As String) As String
    Dim sFn As String = ""
    Dim sFile As String = Path.GetFileName(sFile2Rename)
    Dim dir As String = Path.GetDirectoryName(sFile2Rename)
    Dim sExtension As String = Path.GetExtension(sFile2Rename)
    Try
        Dim i As Integer = 1
        sFile = sFile.Replace(sExtension, "")
        If File.Exists(sFile2Rename) Then
            Do
                i += 1
                sFn = dir + "\" + sFile + "(" + Format(i, "00") + ")" + sExtension
            Loop While File.Exists(sFn)
        Else
            Return sFile2Rename
        End If
        ' Rebuilds the same path the loop last tested, which is the first one that didn't exist.
        sFn = dir + "\" + sFile + "(" + Format(i, "00") + ")" + sExtension
    Catch ex As Exception
        Dim rand = New Random
        sFn = dir + "\" + sFile + "(" + Format(rand.Next(), "00") + ")" + sExtension
    End Try
    Return sFn
End Function
''' <summary>
''' Only a 550 reply (ActionNotTakenFileUnavailable) counts as absent; a success counts as existing,
''' and any other error is passed to the caller.
''' </summary>
Private Function FTPFileExists(ByVal fileUri As String, ByVal sFTPUsername As String, ByVal sFTPPassword As String) As Boolean
    Try
        ' Get the object used to communicate with the server.
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(fileUri), FtpWebRequest)
        request.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)
        ' Asked by its time (MDTM), not its size: a server in ASCII mode refuses SIZE.
        request.Method = WebRequestMethods.Ftp.GetDateTimestamp
        ' Any successful reply means the file is there.
        Dim response As FtpWebResponse = DirectCast(request.GetResponse, FtpWebResponse)
        response.Close()
    Catch ex As WebException
        Dim response As FtpWebResponse = DirectCast(ex.Response, FtpWebResponse)
        ' A server that can't be reached gives no response.
        If IsNothing(response) Then Throw
        If FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
            response.Close()
            Return False
        End If
        response.Close()
        Throw
    End Try
    Return True
End Function
''' <summary>
''' Lists the directory. Only a 550 reply counts as absent; a failure with no server response, or
''' any other error code, is reported as existing.
''' </summary>
Private Function FTPDirExists(ByVal sDir As String, ByVal sFTPUsername As String, ByVal sFTPPassword As String) As Boolean
    Try
        Dim ftp As FtpWebRequest
        ftp = DirectCast(FtpWebRequest.Create(sDir), FtpWebRequest)
        ftp.Credentials = New NetworkCredential(sFTPUsername, sFTPPassword)

        ftp.Method = WebRequestMethods.Ftp.ListDirectory
        Dim response As FtpWebResponse = DirectCast(ftp.GetResponse(), FtpWebResponse)
        Dim i As Integer
        ' The listing itself is not read; the stream is opened and closed only to complete the
        ' exchange.
        Dim dataStream As Stream = response.GetResponseStream
        dataStream.Close()
        response.Close()
        i = 0
    Catch ex As WebException
        Dim response As FtpWebResponse = DirectCast(ex.Response, FtpWebResponse)
        If IsNothing(response) Then Return True
        If response.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
            response.Close()
            Return False
        End If
        response.Close()
        Return True
    End Try
    Return True
End Function

''' <summary>
''' Looks in sSaveTasksDir for MyTask-NN.sbt and returns the first free name without folder or
''' extension: MyTask-01 if that file is absent, otherwise the lowest free number from 02 up. On
''' error it uses a random number instead.
''' </summary>
Public Function CreateFileName() As String
    Dim sName As String = ""
    Try
        ' Removes a trailing backslash from the shared folder setting itself, so later joins with
        ' "\" never double it.
        If sSaveTasksDir.EndsWith("\") Then sSaveTasksDir = sSaveTasksDir.Substring(0, sSaveTasksDir.Length - 1)
        Dim i As Integer = 1
        Dim s As String = "MyTask-"
        If File.Exists(sSaveTasksDir + "\" + s + Format(i, "00") + ".sbt") Then
            Do
                i += 1
                sName = sSaveTasksDir + "\" + s + Format(i, "00") + ".sbt"
            Loop While File.Exists(sName) = True
        End If
        sName = "MyTask-" + Format(i, "00")
    Catch ex As Exception
        Dim rand = New Random
        sName = "MyTask-" + CStr(rand.Next())
    End Try
    Return sName
End Function
''' <summary>
''' Numbers the non-empty entries and joins them with " , ". For example, {"a", "", "b"} gives "1. a
''' , 2. b"; an empty array gives "".
''' </summary>
Public Function MakeScheduleDatesAcceptedFormat(ByVal sSchedules As String()) As String
    Dim sFinalString As String = ""
    Dim i As Integer = 1
    For Each sdate As String In sSchedules
        If sdate = "" Then Continue For
        If i > 1 Then sFinalString += " , "
        sFinalString += CStr(i) + ". " + sdate
        i += 1
    Next
    Return sFinalString
End Function

Public Sub OpenTaskList(Optional ByVal selectedFile As String = "")
    ' Any exception abandons the remaining files and is reported; tasks already added stay in
    ' the view.
    Dim sr As StreamReader = Nothing
    Try
        Dim arFiles() As String
        Dim sFiles As String
        ' A given path that doesn't exist is ignored silently, and the dialog is not shown.
        If Trim(selectedFile) <> "" Then
            If File.Exists(selectedFile) Then
                sr = New StreamReader(selectedFile)
                ' The first line must start with TASK_FILENAMES=; the text after it is split on
                ' DELIMITER into task file paths, and empty pieces are skipped.
                sFiles = sr.ReadLine().Substring(Len("TASK_FILENAMES="))
                arFiles = Split(sFiles, DELIMITER)
                For Each fname In arFiles
                    If fname = "" Then Continue For
                    Call AddExistingTask(fname, -1, False)
                    ' Shades rows with an odd index light grey, giving alternating row colours as
                    ' each task is appended at the end.
                    If Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).Index Mod 2 Then
                        Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).BackColor = Color.LightGray
                    End If
                Next
                sr.Close()
                sr.Dispose()
                sr = Nothing
                Call Add2Recent(True, selectedFile)
                ' The opened list file becomes the current save path.
                sSAVE_PATH = selectedFile
            End If
            Exit Sub
        End If
        Form1.OpenFileDialog1.FileName = ""
        Form1.OpenFileDialog1.Filter = "ServerBackup Task List files (*.sbl)|*.sbl|All files (*.*)|*.*"
        Form1.OpenFileDialog1.FilterIndex = 1
        If Form1.OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim arFiles2() As String = Form1.OpenFileDialog1.FileNames()
            Dim sTLFself As String
            ' Each chosen file is loaded in turn, so after several files sSAVE_PATH holds the last
            ' one.
            For Each f In arFiles2

                selectedFile = f
                sr = New StreamReader(selectedFile)
                sTLFself = sr.ReadLine().Substring(Len("TASK_FILENAMES="))
                Dim arT() As String = Split(sTLFself, DELIMITER)
                For Each f2x In arT
                    If f2x = "" Then Continue For
                    Call AddExistingTask(f2x, -1, False)
                    If Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).Index Mod 2 Then
                        Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).BackColor = Color.LightGray
                    End If
                Next
                sr.Close()
                sr.Dispose()
                sr = Nothing
                Call Add2Recent(True, selectedFile)
                sSAVE_PATH = selectedFile
            Next
        End If
    Catch ex As Exception
        ' Closes a reader left open when the error happened partway through a file.
        If sr IsNot Nothing Then sr.Close()
        MessageBox.Show(ex.Message)
    End Try
End Sub

End Module
