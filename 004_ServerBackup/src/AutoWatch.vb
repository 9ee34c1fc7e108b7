' Watches a set of folders or files with FileSystemWatcher objects and records each reported
' change as one delimited row, both in an XML file and in a ListView that this instance creates on
' the main form. The constructor builds the list first and then starts a background thread. That
' thread's Watch method creates one watcher per non-blank path entry, keeps it in arWatchers and
' then ends, while the watchers go on raising events. Change and rename handlers fill the shared
' watchedItem record, reformat its date through FormatDate, and pass AddXMLWatcherData to
' InvokeMethod. AddXMLWatcherData drops rows the list already holds before appending to the XML
' and the list. StopWatch, hooked to StopWatching in the constructor, disables and disposes every
' stored watcher.
Imports System.Threading
Imports System.IO
Imports System.Text.RegularExpressions
Imports XMLData
Public Class AutoWatch

    Public Event NewDataAdded()

    Private trd As Thread
    ''' <summary>
    ''' Instance counter starting at 0, appended to the thread name and incremented only after the
    ''' thread has started.
    ''' </summary>
    Private trdIndex As Integer = 0

    ''' <summary>
    ''' One change record whose fields are display-ready strings; AddXMLWatcherData joins six of
    ''' them in the same order as the list columns.
    ''' </summary>
    Private Structure WatcherItems
        Public sWatcherDirName As String
        Public sWatcherFileName As String
        Public sWatcherChangeType As String
        Public sWatcherLastAccess As String
        Public sWatcherLastWrite As String
        Public sWatcherType As String
        Public sWatcherSize As String
        Public sWatcherOldName As String
    End Structure
    ''' <summary>
    ''' Single record shared by both event handlers and read later by AddXMLWatcherData; each
    ''' handler resets it first so values such as size from an earlier event do not carry over.
    ''' </summary>
    Private watchedItem As WatcherItems

    ''' <summary>
    ''' Entries may name folders or single files; Watch trims them and skips blank ones.
    ''' </summary>
    Private sWatchDir() As String = Nothing
    Private sXMLFile As String = ""
    Private sGuid As String = ""
    Private sSBTFile As String = ""

    Private objListView As ListView
    Private objListViewTemp As ListView

    Private arAddedData As ArrayList
    Private arWatchers As New ArrayList


    ''' <summary>
    ''' Watch reads this array once on its thread, so setting it after the watchers exist adds or
    ''' removes none.
    ''' </summary>
    Public WriteOnly Property WatchDir() As String()
        Set(ByVal value As String())
            sWatchDir = value
        End Set
    End Property
    ''' <summary>
    ''' Read on every recorded change, and also checked for existence each time before appending.
    ''' </summary>
    Public WriteOnly Property XMLFile() As String
        Set(ByVal value As String)
            sXMLFile = value
        End Set
    End Property
    ''' <summary>
    ''' Used at construction for the list's Name and Tag, and on every change for the duplicate
    ''' check and XML creation.
    ''' </summary>
    Public WriteOnly Property Guid() As String
        Set(ByVal value As String)
            sGuid = value
        End Set
    End Property
    Public WriteOnly Property SBTFile() As String
        Set(ByVal value As String)
            sSBTFile = value
        End Set
    End Property

    ''' <summary>
    ''' Fields are assigned before InitListViewWatch because it reads sGuid and the template list,
    ''' and the list exists before the thread starts so events always have a target.
    ''' </summary>
    Public Sub New(ByVal sWatchItems() As String, ByVal sXMLKeepData As String, ByVal sSBTFileName As String, ByVal sFileGuid As String, ByVal ListViewData As ListView)
        sWatchDir = sWatchItems
        sXMLFile = sXMLKeepData
        sSBTFile = sSBTFileName
        sGuid = sFileGuid
        objListViewTemp = ListViewData

        arAddedData = New ArrayList

        InitListViewWatch()
        InitThreadWatch()
        ' StopWatch unhooks itself on its first run, so a later StopWatching does not reach this
        ' instance again.
        AddHandler StopWatching, AddressOf StopWatch
    End Sub

    ''' <summary>
    ''' Builds a Details-view list whose six columns match the six fields of each row: folder, name,
    ''' type, action (change type), size and date. Any exception is swallowed, which can leave the
    ''' list unattached to the form.
    ''' </summary>
    Private Sub InitListViewWatch()
        Try
            Dim lvColHeader0 As ColumnHeader
            Dim lvColHeader1 As ColumnHeader
            Dim lvColHeader2 As ColumnHeader
            Dim lvColHeader3 As ColumnHeader
            Dim lvColHeader4 As ColumnHeader
            Dim lvColHeader5 As ColumnHeader

            objListView = New ListView

            lvColHeader0 = New System.Windows.Forms.ColumnHeader
            lvColHeader1 = New System.Windows.Forms.ColumnHeader
            lvColHeader2 = New System.Windows.Forms.ColumnHeader
            lvColHeader3 = New System.Windows.Forms.ColumnHeader
            lvColHeader4 = New System.Windows.Forms.ColumnHeader
            lvColHeader5 = New System.Windows.Forms.ColumnHeader

            lvColHeader0.Text = "Monitor Data"
            lvColHeader0.Width = COL_WATCH_DIR
            lvColHeader1.Text = "Name"
            lvColHeader1.Width = COL_WATCH_NAME
            lvColHeader2.Text = "Type"
            lvColHeader2.Width = COL_WATCH_TYPE
            lvColHeader3.Text = "Action"
            lvColHeader3.Width = COL_WATCH_ACTION
            lvColHeader4.Text = "Size"
            lvColHeader4.Width = COL_WATCH_SIZE
            lvColHeader5.Text = "Date"
            lvColHeader5.Width = COL_WATCH_DATE

            objListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {lvColHeader0, lvColHeader1, lvColHeader2, lvColHeader3, lvColHeader4, lvColHeader5})
            objListView.ContextMenuStrip = Form1.ContextMenuStripAutoWatch
            AddHandler objListView.ColumnClick, AddressOf Form1.lvWatcher_ColumnClick
            objListView.Dock = System.Windows.Forms.DockStyle.Fill
            objListView.FullRowSelect = True
            objListView.GridLines = True
            objListView.Location = New System.Drawing.Point(0, 0)
            ' The guid appears uppercased in the control name and unchanged in the Tag.
            objListView.Name = "lv" & sGuid.ToUpper
            objListView.Size = New System.Drawing.Size(1287, 181)
            objListView.TabIndex = 1
            objListView.UseCompatibleStateImageBehavior = False
            objListView.Tag = sGuid
            objListView.View = System.Windows.Forms.View.Details
            ' These bounds copy the template list and overwrite the Location and Size set above.
            objListView.Top = objListViewTemp.Top
            objListView.Left = objListViewTemp.Left
            objListView.Width = objListViewTemp.Width
            objListView.Height = objListViewTemp.Height
            objListView.Visible = True

            Form1.SplitContainer1.Panel2.Controls.Add(objListView)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Aborts only the thread; the watchers keep raising events until StopWatch disposes them.
    ''' </summary>
    Public Sub Dispose()
        trd.Abort()
        trd = Nothing
    End Sub
    ''' <summary>
    ''' Stops raising events before disposing each watcher, then empties the list so nothing refers
    ''' to disposed watchers.
    ''' </summary>
    Private Sub StopWatch()
        RemoveHandler StopWatching, AddressOf StopWatch
        For Each fsWatcher As FileSystemWatcher In arWatchers
            fsWatcher.EnableRaisingEvents = False
            fsWatcher.Dispose()
        Next
        arWatchers.Clear()
    End Sub
    Private Sub InitThreadWatch()
        Try
            trd = New Thread(New ThreadStart(AddressOf Watch))
            trd.Name = "WatchTread" & trdIndex
            ' Background thread, so it does not keep the process alive on exit.
            trd.IsBackground = True
            trd.Priority = ThreadPriority.Normal
            trd.Start()
            trdIndex += 1
        Catch ex As Exception
        End Try
    End Sub
    <System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Private Sub Watch()
        Dim sDirAttr As String = ""
        Dim sWatchDirItem As String

        Dim fsWatcher As FileSystemWatcher

        Try
            ' Any exception, such as a path that no longer exists, leaves the loop, so entries
            ' after it get no watcher.
            For Each sWatchDirItem In sWatchDir
                sWatchDirItem = Trim(sWatchDirItem)
                If sWatchDirItem <> "" Then
                    fsWatcher = New FileSystemWatcher
                    ' For a folder, the attribute flags' text contains "Directory" (for example
                    ' "ReadOnly, Directory"), so a substring test is used rather than an equality
                    ' test.
                    sDirAttr = File.GetAttributes(sWatchDirItem).ToString
                    If InStr(sDirAttr.ToUpper, "Directory".ToUpper) > 0 Then
                        fsWatcher.Path = sWatchDirItem
                        fsWatcher.Filter = "*.*"
                        fsWatcher.IncludeSubdirectories = True
                    ElseIf InStr(sDirAttr.ToUpper, "Archive".ToUpper) > 0 Or InStr(sDirAttr.ToUpper, "Normal".ToUpper) > 0 Then
                        Dim sFileName As String
                        Dim sExtension As String
                        sFileName = Path.GetFileName(sWatchDirItem)
                        fsWatcher.Path = sWatchDirItem.Replace(Path.DirectorySeparatorChar & sFileName, "")
                        sExtension = Trim(Path.GetExtension(sFileName))
                        If sExtension = "" Then
                            fsWatcher.Filter = "*.*"
                        Else
                            fsWatcher.Filter = "*" & Path.GetExtension(sFileName)
                        End If
                        fsWatcher.IncludeSubdirectories = True
                    End If

                    ' Only name and size changes are reported; an edit that changes neither, or an
                    ' attribute-only change, raises no Changed event.
                    fsWatcher.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.Size

                    ' Changed, Created and Deleted share one handler; Renamed needs its own
                    ' because its arguments carry the old name.
                    AddHandler fsWatcher.Changed, AddressOf OnChanged
                    AddHandler fsWatcher.Created, AddressOf OnChanged
                    AddHandler fsWatcher.Deleted, AddressOf OnChanged
                    AddHandler fsWatcher.Renamed, AddressOf OnRenamed

                    fsWatcher.EnableRaisingEvents = True
                    ' Keeping the watcher here leaves it referenced after this thread ends and
                    ' lets StopWatch reach it.
                    arWatchers.Add(fsWatcher)
                End If
            Next
        Catch ex As Exception
            Dim iErr As Integer = 0
        End Try
    End Sub
    ''' <summary>
    ''' Splits the full path into folder and name, for example C:\Data\a.txt gives C:\Data\ and
    ''' a.txt, then adds type, size and date when the item can still be inspected.
    ''' </summary>
    Private Sub OnChanged(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Try
            watchedItem = Nothing

            Dim sFileName As String
            sFileName = Path.GetFileName(e.FullPath)
            watchedItem.sWatcherDirName = e.FullPath.Replace(sFileName, "")
            watchedItem.sWatcherFileName = Path.GetFileName(e.FullPath)
            watchedItem.sWatcherChangeType = e.ChangeType.ToString

            If e.ChangeType.Equals(WatcherChangeTypes.Deleted) = False Then
                ' A path that exists neither as a file nor as a folder, for example one already
                ' removed before the event is handled, returns without a record.
                If File.Exists(e.FullPath) = False Then
                    Dim bErrDir As Boolean = False
                    If Directory.Exists(e.FullPath) = False Then
                        bErrDir = True
                        Exit Sub
                    End If

                    Dim bErrFile As Boolean = True
                    If bErrFile = False And bErrDir = False Then
                        Exit Sub
                    End If
                End If

                Dim sDirAttr As String = ""
                sDirAttr = File.GetAttributes(e.FullPath).ToString
                Dim dirInfo As DirectoryInfo

                ' The type and size are filled only when the attribute text contains "Directory",
                ' "Archive" or "Normal". Otherwise they stay empty in the record.
                If InStr(sDirAttr.ToUpper, "Directory".ToUpper) > 0 Then
                    watchedItem.sWatcherType = FileAttribute.Directory.ToString
                    dirInfo = New DirectoryInfo(e.FullPath)
                    ' The date stored here is the last access time, although the field is named
                    ' for the last write.
                    watchedItem.sWatcherLastWrite = FormatDate(dirInfo.LastAccessTime.ToString)
                ElseIf InStr(sDirAttr.ToUpper, "Archive".ToUpper) > 0 Or InStr(sDirAttr.ToUpper, "Normal".ToUpper) > 0 Then
                    watchedItem.sWatcherType = FileAttribute.Archive.ToString
                    Dim fileInfo As FileInfo
                    fileInfo = New FileInfo(e.FullPath)
                    watchedItem.sWatcherLastWrite = FormatDate(fileInfo.LastAccessTime.ToString)
                    ' Under 1024 bytes the raw count is shown, for example "500 Bytes"; otherwise
                    ' it is shown in kilobytes with grouping, so 5,000,000 bytes gives 4882.8125
                    ' and shows "4,883 KB".
                    If fileInfo.Length < 1024 Then
                        watchedItem.sWatcherSize = fileInfo.Length.ToString & " Bytes"
                    Else
                        watchedItem.sWatcherSize = Format(fileInfo.Length / 1024, "#,### KB")
                    End If
                End If
            ElseIf e.ChangeType.Equals(WatcherChangeTypes.Deleted) = True Then
                watchedItem.sWatcherLastWrite = FormatDate(Now.ToString)
            End If

            ' AddXMLWatcherData receives no arguments and reads the shared watchedItem instead.
            InvokeMethod(New MethodInvoker(AddressOf AddXMLWatcherData), True)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as OnChanged, but the Name column reads "old Renamed to new", for example "a.txt
    ''' Renamed to b.txt". The library gives both names relative to the watched folder, and the
    ''' inspection uses the new path.
    ''' </summary>
    Private Sub OnRenamed(ByVal source As Object, ByVal e As RenamedEventArgs)
        Try
            watchedItem = Nothing

            Dim sFileName As String
            sFileName = Path.GetFileName(e.FullPath)
            watchedItem.sWatcherDirName = e.FullPath.Replace(sFileName, "")
            watchedItem.sWatcherFileName = e.OldName & " Renamed to " & e.Name
            watchedItem.sWatcherChangeType = e.ChangeType.ToString

            If e.ChangeType.Equals(WatcherChangeTypes.Deleted) = False Then
                If File.Exists(e.FullPath) = False Then
                    Dim bErrDir As Boolean = False
                    If Directory.Exists(e.FullPath) = False Then
                        bErrDir = True
                        Exit Sub
                    End If

                    Dim bErrFile As Boolean = True
                    If bErrFile = False And bErrDir = False Then
                        Exit Sub
                    End If
                End If

                Dim sDirAttr As String = ""
                sDirAttr = File.GetAttributes(e.FullPath).ToString
                Dim dirInfo As DirectoryInfo

                If InStr(sDirAttr.ToUpper, "Directory".ToUpper) > 0 Then
                    watchedItem.sWatcherType = FileAttribute.Directory.ToString
                    dirInfo = New DirectoryInfo(e.FullPath)
                    watchedItem.sWatcherLastWrite = FormatDate(dirInfo.LastAccessTime.ToString)
                ElseIf InStr(sDirAttr.ToUpper, "Archive".ToUpper) > 0 Or InStr(sDirAttr.ToUpper, "Normal".ToUpper) > 0 Then
                    watchedItem.sWatcherType = FileAttribute.Archive.ToString
                    Dim fileInfo As FileInfo
                    fileInfo = New FileInfo(e.FullPath)
                    watchedItem.sWatcherLastWrite = FormatDate(fileInfo.LastAccessTime.ToString)
                    If fileInfo.Length < 1024 Then
                        watchedItem.sWatcherSize = fileInfo.Length.ToString & " Bytes"
                    Else
                        watchedItem.sWatcherSize = Format(fileInfo.Length / 1024, "#,### KB")
                    End If
                End If
            ElseIf e.ChangeType.Equals(WatcherChangeTypes.Deleted) = True Then
                watchedItem.sWatcherLastWrite = FormatDate(Now.ToString)
            End If

            InvokeMethod(New MethodInvoker(AddressOf AddXMLWatcherData), True)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Parses the text with CDate and rewrites it using the installed UI culture's short patterns,
    ''' widened to two-digit month, day, hour and minute, a four-digit year, seconds and an AM/PM
    ''' designator. If parsing fails, the input comes back unchanged.
    ''' </summary>
    Private Function FormatDate(ByVal sDate As String) As String
        Try
            Dim iCnt As Integer = 0

            Dim sSeparator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.DateSeparator
            Dim sPMDesignator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.PMDesignator
            Dim sDatePattern As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.ShortDatePattern
            Dim sTimePattern As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.ShortTimePattern
            Dim sTimeSeparator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.TimeSeparator

            ' A count of 1 means a one-letter field; "M/d/yyyy" becomes "MM/dd/yyyy", and the four
            ' y's are left alone because their count is 4.
            If Regex.Matches(sDatePattern, "M").Count = 1 Then
                sDatePattern = sDatePattern.Replace("M", "MM")
            End If
            If Regex.Matches(sDatePattern, "d").Count = 1 Then
                sDatePattern = sDatePattern.Replace("d", "dd")
            End If
            If Regex.Matches(sDatePattern, "y").Count = 1 Then
                sDatePattern = sDatePattern.Replace("y", "yyyy")
            End If

            ' The match is case-sensitive, so a 24-hour "HH" field is not counted here.
            If Regex.Matches(sTimePattern, "h").Count = 1 Then
                sTimePattern = sTimePattern.Replace("h", "hh")
            End If
            If Regex.Matches(sTimePattern, "m").Count = 1 Then
                sTimePattern = sTimePattern.Replace("m", "mm")
            End If

            ' A pattern without seconds is replaced wholesale: "h:mm tt" and "HH:mm" both become
            ' "hh:mm:ss tt", which is 12-hour.
            If InStr(sTimePattern, "s") <= 0 Then
                sTimePattern = "hh:mm:ss tt"
            ElseIf Regex.Matches(sTimePattern, "s").Count = 1 Then
                sTimePattern = sTimePattern.Replace("s", "ss")
            End If

            If Regex.Matches(sTimePattern, "t").Count = 1 Then
                sTimePattern = sTimePattern.Replace("t", "tt")
            ElseIf Regex.Matches(sTimePattern, "t").Count = 0 Then
                sTimePattern &= " tt"
            End If

            sDate = CDate(sDate).ToString(sDatePattern & " " & sTimePattern)

        Catch ex As Exception
        End Try

        Return sDate
    End Function

    Private Sub AddXMLWatcherData()
        Try
            ' Fields are joined with "*@!*" in column order, for example
            ' folder*@!*a.txt*@!*Archive*@!*Changed*@!*500 Bytes*@!*date.
            Dim sData As String = watchedItem.sWatcherDirName & "*@!*" & watchedItem.sWatcherFileName & "*@!*" & watchedItem.sWatcherType & "*@!*" & watchedItem.sWatcherChangeType & "*@!*" & watchedItem.sWatcherSize & "*@!*" & watchedItem.sWatcherLastWrite

            ' A row whose text the list already holds for this guid is not written again, so
            ' identical events produce one entry.
            Dim bAdded As Boolean = ListViewContainsItem(objListView, sGuid, sData)
            If bAdded = True Then Exit Sub

            Dim objXML As New XMLData.XMLData(XMLDirPath)
            ' The XML file gets its header data before the first append if it does not exist yet.
            If Not File.Exists(sXMLFile) Then
                objXML.CreateXML(sGuid.ToUpper, String.Format("Version {0}", My.Application.Info.Version.ToString), sGuid, LastBackupDate, BackupFileNames)
            End If

            ' Appended under a fixed element path, with "!$)($!" marking the end of each entry.
            objXML.AddXMLData(sXMLFile, "QuabeLix32-ServerBackup/File/Guid/LastBackupDate/BackupFileNames/Data", sData & "!$)($!")
            AddData2ListViewWatch(objListView, sData, 0)
        Catch ex As Exception
        End Try
    End Sub
End Class
