' Helpers for the main window of a backup program. They find the selected backup task, add
' file-change rows to the watch list while filtering duplicates, colour the rows, and keep a
' change count in the status bar. They also save window and column layout as KEY=value lines and
' read them back, write the opened tasks to a task list file, and get or set control properties
' from any thread. They share Form1's controls and module-level variables such as
' objListWatcherPreviousItem, sSAVE_PATH and the layout sizes. GetOpenedTaks supplies the task
' paths to both WriteSettings and SaveTaskList, and ReadSettings returns those paths for
' reopening. Most procedures catch every error, so a failure ends the call without any message.
#Region "Imports"

Imports System.IO
Imports System.xml
Imports System.Text
Imports System.Reflection
Imports Microsoft.Win32
Imports XMLData
Imports System.Security.Cryptography
Imports System.Threading

#End Region

Partial Module Module1

    ''' <summary>
    ''' Walks SelectedItems and keeps the index of the last item enumerated, so with several rows
    ''' selected only one index comes back. Returns -1 when nothing is selected or the walk throws,
    ''' and callers test for a negative value to mean "no task".
    ''' </summary>
    Public Function GetTasksLastSelectedItem() As Integer
        Dim iSelectedTask As Integer = -1
        Try
            For Each item As ListViewItem In Form1.lvTasks.SelectedItems 'use SelectedIndices if single select
                If item.Selected Then
                    iSelectedTask = item.Index
                End If
            Next
        Catch ex As Exception
        End Try
        Return iSelectedTask
    End Function

    ''' <summary>
    ''' Stores the last row of lvWatcher in the shared objListWatcherPreviousItem. On an empty list
    ''' the index is -1, the exception is swallowed, and the shared variable keeps its earlier
    ''' value.
    ''' </summary>
    Private Sub GetListViewWatcherPreviousItem()
        Try
            objListWatcherPreviousItem = Form1.lvWatcher.Items(Form1.lvWatcher.Items.Count - 1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' sItem holds the row fields joined by DELIMITER, in column order: directory, name, type,
    ''' action, size, date. If the split gives fewer than six fields, the indexing throws and the
    ''' function returns False.
    ''' </summary>
    Public Function ListViewContainsItem(objListView As ListView, sGuid As String, sItem As String)
        Dim oTargetItem As ListViewItem
        Dim arrLVItem() As String
        Try
            arrLVItem = Split(sItem, DELIMITER)

            'Check for adjacent dublicates
            If objListView.Items.Count > 0 Then
                ' Only the last row is compared, so a repeat is dropped only when it comes right
                ' after its twin. This assignment also overwrites the shared
                ' objListWatcherPreviousItem.
                objListWatcherPreviousItem = objListView.Items(objListView.Items.Count - 1)
                With objListWatcherPreviousItem
                    ' Column 3, the action, is not compared. Two adjacent events that differ only
                    ' in action therefore count as duplicates, and the second one is not shown.
                    If .Text = arrLVItem(0) And .SubItems(1).Text = arrLVItem(1) And .SubItems(2).Text = arrLVItem(2) And .SubItems(4).Text = arrLVItem(4) And .SubItems(5).Text = arrLVItem(5) Then
                        Return True
                    End If
                End With
            End If

            oTargetItem = New ListViewItem(arrLVItem)
            If objListView.Items.Contains(oTargetItem) = False Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads the selected task row and compares how many items the task's XML data file holds with
    ''' how many rows lvWatcher shows. It returns early when the XML file holds more, and otherwise
    ''' writes status messages for disabled monitoring or an empty task.
    ''' </summary>
    Private Sub XMLNewDataAdded()
        Try
            Dim iSelectedTask As Integer = GetTasksLastSelectedItem()
            If iSelectedTask > -1 Then
                Dim sNumData As String = Trim(Form1.lvTasks.Items(iSelectedTask).SubItems(COL_TREE_ITEMS_NUM).Text)
                ' The column text is converted to Boolean implicitly. Text that is not a valid
                ' Boolean throws, and the outer Catch ends the sub silently.
                Dim bTrackData As Boolean = Trim(Form1.lvTasks.Items(iSelectedTask).SubItems(COL_MONITOR_DATA_NUM).Text)
                Dim sGuid As String = Trim(Form1.lvTasks.Items(iSelectedTask).SubItems(COL_GUID_NUM).Text)
                Dim sLastGuiBackupDate As String = Trim(Form1.lvTasks.Items(iSelectedTask).SubItems(6).Text)


                If bTrackData = True Then
                    ' The data file is named after the task GUID in upper case, placed under
                    ' XMLDirPath. For example, GUID "ab12" gives XMLDirPath & "\AB12.xml".
                    Dim sFilePath = XMLDirPath & "\" & sGuid.ToUpper & ".xml"
                    Dim oXMLDataReader As New XMLData.XMLData(XMLDirPath)

                    'Compare XMLData count with ListView Watcher Items count
                    'XML Data are unique items so we don't have dublicates in the file
                    Dim lXmlCount As Long = oXMLDataReader.XMLDataCount(sFilePath)
                    Dim iLwCount As Integer = Form1.lvWatcher.Items.Count

                    ' An XML count above the list count means the list has not yet caught up with
                    ' the stored data, so the status bar is left unchanged.
                    If lXmlCount > iLwCount Then
                        Exit Sub
                    End If
                Else
                    Form1.ToolStripStatusLabelCountItems.Text = "Data Monitoring is disabled"
                End If
                ' This check runs whether or not monitoring is on, so its message can replace the
                ' "disabled" text set just above.
                If sNumData = "" Then
                    Form1.ToolStripStatusLabelCountItems.Text = "No data added in current Backup Task"
                End If
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends one change event to objList as a six-column row and colours it by action. The status
    ''' bar count is updated only when objList belongs to the task selected in lvTasks. The
    ''' iDataCount argument is never read before it is overwritten, so callers cannot change the
    ''' count shown.
    ''' </summary>
    Public Sub AddData2ListViewWatch(ByVal objList As ListView, ByVal sLineAdd As String, Optional ByVal iDataCount As Integer = 0)
        Try
            Dim iSelectedTask As Integer = GetTasksLastSelectedItem()
            ' With no task selected, nothing is added at all, not even to a list that belongs to
            ' another task.
            If iSelectedTask < 0 Then Exit Sub

            Dim arrLVItem() As String
            arrLVItem = Split(sLineAdd, DELIMITER)
            ' Tag is passed as the GUID argument, but the duplicate check itself only compares the
            ' row text.
            If ListViewContainsItem(objList, objList.Tag, sLineAdd) Then Exit Sub
            Dim lvItem As ListViewItem
            Dim colorChanged As String
            ' The first field becomes the item text (directory), and the next five become
            ' sub-items 1 to 5. The watch columns saved in the settings are laid out in this same
            ' order.
            lvItem = objList.Items.Add(arrLVItem(0))
            lvItem.SubItems.Add(arrLVItem(1)) 'name
            lvItem.SubItems.Add(arrLVItem(2)) 'type
            lvItem.SubItems.Add(arrLVItem(3)) 'action
            lvItem.SubItems.Add(arrLVItem(4)) 'size
            lvItem.SubItems.Add(arrLVItem(5)) 'date
            colorChanged = arrLVItem(3)  'action index for color selection
            ' Actions are matched case-sensitively. Any action other than these four strings keeps
            ' the default back colour.
            If colorChanged = "Changed" Then
                lvItem.BackColor = Color.YellowGreen
            ElseIf colorChanged = "Created" Then
                lvItem.BackColor = Color.LightGray
            ElseIf colorChanged = "Renamed" Then
                lvItem.BackColor = Color.LightPink
            ElseIf colorChanged = "Deleted" Then
                lvItem.BackColor = Color.Tomato
            End If


            ' Scrolls the list so the newest row is visible.
            lvItem.EnsureVisible()

            ' The status bar tells of the selected task's list only.
            If CStr(objList.Tag).ToUpper <> Trim(Form1.lvTasks.Items(iSelectedTask).SubItems(COL_GUID_NUM).Text).ToUpper Then Exit Sub

            ' Column 6 of the task row is read here and also in XMLNewDataAdded. When it is
            ' non-empty, the count message gains " since last backup".
            Dim sNumData As String = Trim(Form1.lvTasks.Items(iSelectedTask).SubItems(6).Text)
            ' The passed iDataCount is replaced by the rows of the list.
            iDataCount = objList.Items.Count
            ' Worked example: with 3 rows and column 6 non-empty, the label reads "Data Monitoring
            ' : 3 changes since last backup". With 1 row and column 6 empty, it reads "Data
            ' Monitoring : 1 change".
            If iDataCount = 1 Then
                Form1.ToolStripStatusLabelCountItems.Text = "Data Monitoring : " & iDataCount & " change"
                If sNumData <> "" Then
                    Form1.ToolStripStatusLabelCountItems.Text &= " since last backup"
                End If
            ElseIf iDataCount > 1 Then
                Form1.ToolStripStatusLabelCountItems.Text = "Data Monitoring : " & iDataCount & " changes"
                If sNumData <> "" Then
                    Form1.ToolStripStatusLabelCountItems.Text &= " since last backup"
                End If
            ElseIf iDataCount = 0 Then
                Form1.ToolStripStatusLabelCountItems.Text = "Data Monitoring : No changes yet"
            End If


        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Writes the same values as WriteSettings, but as XML to sSETTINGS_FILE. ReadSettings reads
    ''' only KEY=value lines, not this XML format.
    ''' </summary>
    Public Sub WriteSettings_OLD()
        Try
            Dim xmlSettings As New XmlWriterSettings()
            xmlSettings.Indent = True
            xmlSettings.IndentChars = "    "
            xmlSettings.Encoding = System.Text.Encoding.UTF8
            xmlSettings.ConformanceLevel = System.Xml.ConformanceLevel.Document
            ' Each WriteStartElement opens inside the previous element without closing it, so the
            ' 48 settings form one nested chain with FORM_WIDTH as the single root. That chain is
            ' what lets ConformanceLevel.Document accept the output.
            Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sSETTINGS_FILE, xmlSettings)
                writer.WriteStartElement("FORM_WIDTH")
                writer.WriteString(Form1.Width.ToString)

                writer.WriteStartElement("FORM_HEIGHT")
                writer.WriteString(Form1.Height.ToString)

                writer.WriteStartElement("FORM_TOP")
                writer.WriteString(Form1.Top.ToString)

                writer.WriteStartElement("FORM_LEFT")
                writer.WriteString(Form1.Left.ToString)

                writer.WriteStartElement("COL_TASK_NUM")
                writer.WriteString(Form1.lvTasks.Columns(0).Width.ToString)

                writer.WriteStartElement("COL_TASKNAMES")
                writer.WriteString(Form1.lvTasks.Columns(1).Width.ToString)

                writer.WriteStartElement("COL_SCHEDULED")
                writer.WriteString(Form1.lvTasks.Columns(2).Width.ToString)

                writer.WriteStartElement("COL_ENABLED")
                writer.WriteString(Form1.lvTasks.Columns(3).Width.ToString)

                writer.WriteStartElement("COL_OUTPUT_DIR")
                writer.WriteString(Form1.lvTasks.Columns(4).Width.ToString)

                writer.WriteStartElement("COL_STATUS")
                writer.WriteString(Form1.lvTasks.Columns(5).Width.ToString)

                writer.WriteStartElement("COL_LAST_RUN_TIME")
                writer.WriteString(Form1.lvTasks.Columns(6).Width.ToString)

                writer.WriteStartElement("COL_END_TIME")
                writer.WriteString(Form1.lvTasks.Columns(7).Width.ToString)

                writer.WriteStartElement("COL_RESULT")
                writer.WriteString(Form1.lvTasks.Columns(8).Width.ToString)

                writer.WriteStartElement("COL_NEXT_RUN")
                writer.WriteString(Form1.lvTasks.Columns(9).Width.ToString)

                writer.WriteStartElement("COL_WATCH_DIR")
                writer.WriteString(Form1.lvWatcher.Columns(0).Width.ToString)

                writer.WriteStartElement("COL_WATCH_NAME")
                writer.WriteString(Form1.lvWatcher.Columns(1).Width.ToString)

                writer.WriteStartElement("COL_WATCH_TYPE")
                writer.WriteString(Form1.lvWatcher.Columns(2).Width.ToString)

                writer.WriteStartElement("COL_WATCH_ACTION")
                writer.WriteString(Form1.lvWatcher.Columns(3).Width.ToString)

                writer.WriteStartElement("COL_WATCH_SIZE")
                writer.WriteString(Form1.lvWatcher.Columns(4).Width.ToString)

                writer.WriteStartElement("COL_WATCH_DATE")
                writer.WriteString(Form1.lvWatcher.Columns(5).Width.ToString)

                'FORM_EXPLORER_WIDTH
                writer.WriteStartElement("FORM_EXPLORER_WIDTH")
                writer.WriteString(FORM_EXPLORER_WIDTH.ToString)

                'FORM_EXPLORER_HEIGHT
                writer.WriteStartElement("FORM_EXPLORER_HEIGHT")
                writer.WriteString(FORM_EXPLORER_HEIGHT.ToString)

                'FORM_EXPLORER_TOP
                writer.WriteStartElement("FORM_EXPLORER_TOP")
                writer.WriteString(FORM_EXPLORER_TOP.ToString)

                'FORM_EXPLORER_LEFT
                writer.WriteStartElement("FORM_EXPLORER_LEFT")
                writer.WriteString(FORM_EXPLORER_LEFT.ToString)


                'EXPLORER_COL_NAME
                writer.WriteStartElement("EXPLORER_COL_NAME")
                writer.WriteString(EXPLORER_COL_NAME.ToString)

                'EXPLORER_COL_SIZE
                writer.WriteStartElement("EXPLORER_COL_SIZE")
                writer.WriteString(EXPLORER_COL_SIZE.ToString)

                'EXPLORER_COL_EXTENSION
                writer.WriteStartElement("EXPLORER_COL_EXTENSION")
                writer.WriteString(EXPLORER_COL_EXTENSION.ToString)

                'EXPLORER_COL_DATE_MODIFIED
                writer.WriteStartElement("EXPLORER_COL_DATE_MODIFIED")
                writer.WriteString(EXPLORER_COL_DATE_MODIFIED.ToString)

                'LOG_INFO_WIDTH
                writer.WriteStartElement("LOG_INFO_WIDTH")
                writer.WriteString(LOG_INFO_WIDTH.ToString)

                'LOG_INFO_HEIGHT
                writer.WriteStartElement("LOG_INFO_HEIGHT")
                writer.WriteString(LOG_INFO_HEIGHT.ToString)

                'RESTORE_WIDTH
                writer.WriteStartElement("RESTORE_WIDTH")
                writer.WriteString(RESTORE_WIDTH.ToString)

                'RESTORE_HEIGHT
                writer.WriteStartElement("RESTORE_HEIGHT")
                writer.WriteString(RESTORE_HEIGHT.ToString)

                'RESTORE_LOG_PATH
                writer.WriteStartElement("RESTORE_LOG_PATH")
                writer.WriteString(RestoreLogPath)

                'BACKUP_PROCESS_WIDTH
                writer.WriteStartElement("BACKUP_PROCESS_WIDTH")
                writer.WriteString(BACKUP_PROCESS_WIDTH.ToString)

                'BACKUP_PROCESS_HEIGHT
                writer.WriteStartElement("BACKUP_PROCESS_HEIGHT")
                writer.WriteString(BACKUP_PROCESS_HEIGHT.ToString)

                'HISTORY_WIDTH
                writer.WriteStartElement("HISTORY_WIDTH")
                writer.WriteString(HISTORY_WIDTH.ToString)
                'HISTORY_HEIGHT
                writer.WriteStartElement("HISTORY_HEIGHT")
                writer.WriteString(HISTORY_HEIGHT.ToString)

                'RECENT_LISTS_MAX
                writer.WriteStartElement("RECENT_LISTS_MAX")
                writer.WriteString(RecentListsMax.ToString)

                'RECENT_TASKS_MAX
                writer.WriteStartElement("RECENT_TASKS_MAX")
                writer.WriteString(RecentTasksMax.ToString)

                'SEND ERROR EMAIL SETTINGS
                writer.WriteStartElement("SEND_ERROR_REPORT")
                writer.WriteString(SendErrorReport.ToString)

                writer.WriteStartElement("WARN_BEFORE_SENDING_ERROR")
                writer.WriteString(WarnBeforeSendingError.ToString)

                writer.WriteStartElement("SEND_ERROR_2_EMAIL")
                writer.WriteString(SendError2Email.ToString)

                writer.WriteStartElement("SEND_ERROR_2_EMAIL_ADDRESSES")
                writer.WriteString(SendError2EmailAddresses)

                writer.WriteStartElement("LANGUAGES")
                writer.WriteString(sLanguages)

                writer.WriteStartElement("SELECTED_LANG_CODE")
                writer.WriteString(sSelectedLangCode)

                Dim sOpened = GetOpenedTaks()
                writer.WriteStartElement("TASKS")
                writer.WriteString(sOpened)

                writer.WriteStartElement("STARTUP_ITEMS")
                writer.WriteString(sSTARTUP_ITEMS)

                writer.WriteStartElement("RUN_APP_AT_SYSTEM_STARTUP")
                writer.WriteString(bRUN_APP_AT_SYSTEM_STARTUP.ToString)

                ' There are 48 closing calls, one per element opened above, and they close the
                ' elements innermost first. Adding or removing an element requires adding or
                ' removing one WriteEndElement here, or the document stays unbalanced.
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                ' Pushes the buffered XML to the file before Using disposes the writer.
                writer.Flush()
            End Using

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads back the KEY=value lines that WriteSettings writes. The main window's size and task
    ''' list columns go to Form1; the task paths of TASKS= are returned for reopening.
    ''' </summary>
    Public Function ReadSettings() As String
        ' With no settings file, the caller gets an empty task string and every layout variable
        ' keeps its default.
        Dim sTasks As String = ""
        If Not File.Exists(SETTINGS_FILE) Then Return sTasks

        ' A line that does not convert is skipped, as WriteSettings skips what it cannot write.
        On Error Resume Next
        For Each sLine As String In CopyFileData(SETTINGS_FILE)
            ' The key is the text before the first "=" and the value is the rest of the line, so a
            ' value may itself contain "=". For example, "FORM_WIDTH=800" gives iPos 11, key
            ' "FORM_WIDTH" and value "800". Lines without "=" and unknown keys are ignored.
            Dim iPos As Integer = InStr(sLine, "=")
            If iPos <= 0 Then Continue For
            Dim sVal As String = Mid(sLine, iPos + 1)
            Select Case Mid(sLine, 1, iPos - 1)
                Case "FORM_WIDTH" : Form1.Width = CInt(sVal)
                Case "FORM_HEIGHT" : Form1.Height = CInt(sVal)
                Case "FORM_TOP" : Form1.Top = CInt(sVal)
                Case "FORM_LEFT" : Form1.Left = CInt(sVal)
                ' Main window and task list widths are applied to Form1 at once. The watch and
                ' explorer values below are only stored in module variables for other code to
                ' apply.
                Case "COL_TASK_NUM" : Form1.lvTasks.Columns(0).Width = CInt(sVal)
                Case "COL_TASKNAMES" : Form1.lvTasks.Columns(1).Width = CInt(sVal)
                Case "COL_SCHEDULED" : Form1.lvTasks.Columns(2).Width = CInt(sVal)
                Case "COL_ENABLED" : Form1.lvTasks.Columns(3).Width = CInt(sVal)
                Case "COL_OUTPUT_DIR" : Form1.lvTasks.Columns(4).Width = CInt(sVal)
                Case "COL_STATUS" : Form1.lvTasks.Columns(5).Width = CInt(sVal)
                Case "COL_LAST_RUN_TIME" : Form1.lvTasks.Columns(6).Width = CInt(sVal)
                Case "COL_END_TIME" : Form1.lvTasks.Columns(7).Width = CInt(sVal)
                Case "COL_RESULT" : Form1.lvTasks.Columns(8).Width = CInt(sVal)
                Case "COL_NEXT_RUN" : Form1.lvTasks.Columns(9).Width = CInt(sVal)
                Case "COL_WATCH_DIR" : COL_WATCH_DIR = CInt(sVal)
                Case "COL_WATCH_NAME" : COL_WATCH_NAME = CInt(sVal)
                Case "COL_WATCH_TYPE" : COL_WATCH_TYPE = CInt(sVal)
                Case "COL_WATCH_ACTION" : COL_WATCH_ACTION = CInt(sVal)
                Case "COL_WATCH_SIZE" : COL_WATCH_SIZE = CInt(sVal)
                Case "COL_WATCH_DATE" : COL_WATCH_DATE = CInt(sVal)
                Case "FORM_EXPLORER_WIDTH" : FORM_EXPLORER_WIDTH = CInt(sVal)
                Case "FORM_EXPLORER_HEIGHT" : FORM_EXPLORER_HEIGHT = CInt(sVal)
                Case "FORM_EXPLORER_TOP" : FORM_EXPLORER_TOP = CInt(sVal)
                Case "FORM_EXPLORER_LEFT" : FORM_EXPLORER_LEFT = CInt(sVal)
                Case "EXPLORER_COL_NAME" : EXPLORER_COL_NAME = CInt(sVal)
                Case "EXPLORER_COL_SIZE" : EXPLORER_COL_SIZE = CInt(sVal)
                Case "EXPLORER_COL_EXTENSION" : EXPLORER_COL_EXTENSION = CInt(sVal)
                Case "EXPLORER_COL_DATE_MODIFIED" : EXPLORER_COL_DATE_MODIFIED = CInt(sVal)
                Case "LOG_INFO_WIDTH" : LOG_INFO_WIDTH = CInt(sVal)
                Case "LOG_INFO_HEIGHT" : LOG_INFO_HEIGHT = CInt(sVal)
                Case "RESTORE_WIDTH" : RESTORE_WIDTH = CInt(sVal)
                Case "RESTORE_HEIGHT" : RESTORE_HEIGHT = CInt(sVal)
                Case "RESTORE_LOG_PATH" : RestoreLogPath = sVal
                Case "BACKUP_PROCESS_WIDTH" : BACKUP_PROCESS_WIDTH = CInt(sVal)
                Case "BACKUP_PROCESS_HEIGHT" : BACKUP_PROCESS_HEIGHT = CInt(sVal)
                Case "HISTORY_WIDTH" : HISTORY_WIDTH = CInt(sVal)
                Case "HISTORY_HEIGHT" : HISTORY_HEIGHT = CInt(sVal)
                Case "RECENT_LISTS_MAX" : RecentListsMax = CInt(sVal)
                Case "RECENT_TASKS_MAX" : RecentTasksMax = CInt(sVal)
                ' The Boolean lines were written by concatenating a Boolean, giving "True" or
                ' "False", which CBool converts back.
                Case "SEND_ERROR_REPORT" : SendErrorReport = CBool(sVal)
                Case "WARN_BEFORE_SENDING_ERROR" : WarnBeforeSendingError = CBool(sVal)
                Case "SEND_ERROR_2_EMAIL" : SendError2Email = CBool(sVal)
                Case "SEND_ERROR_2_EMAIL_ADDRESSES" : SendError2EmailAddresses = sVal
                Case "LANGUAGES" : sLanguages = sVal
                Case "SELECTED_LANG_CODE" : sSelectedLangCode = sVal
                ' The TASKS value is the paths from GetOpenedTaks, each followed by DELIMITER, and
                ' it is returned unsplit.
                Case "TASKS" : sTasks = sVal
                Case "STARTUP_ITEMS" : sSTARTUP_ITEMS = sVal
                Case "RUN_APP_AT_SYSTEM_STARTUP" : bRUN_APP_AT_SYSTEM_STARTUP = CBool(sVal)
            End Select
        Next
        Return sTasks
    End Function

    ''' <summary>
    ''' Overwrites SETTINGS_FILE in UTF-8 with one KEY=value line per setting. The keys must match
    ''' the Case labels in ReadSettings to be read back, but their order does not matter because the
    ''' reader matches by key.
    ''' </summary>
    Public Sub WriteSettings()

        ' If the file cannot be opened, sw stays Nothing, and each later write fails and is
        ' skipped, so no settings are saved.
        On Error Resume Next
        Dim sw As StreamWriter = New StreamWriter(SETTINGS_FILE, False, System.Text.Encoding.UTF8)

        'Main form
        sw.WriteLine("FORM_WIDTH=" & Form1.Width)
        sw.WriteLine("FORM_HEIGHT=" & Form1.Height)
        sw.WriteLine("FORM_TOP=" & Form1.Top)
        sw.WriteLine("FORM_LEFT=" & Form1.Left)

        'Main Listview
        sw.WriteLine("COL_TASK_NUM=" & Form1.lvTasks.Columns(0).Width)
        sw.WriteLine("COL_TASKNAMES=" & Form1.lvTasks.Columns(1).Width)
        sw.WriteLine("COL_SCHEDULED=" & Form1.lvTasks.Columns(2).Width)
        sw.WriteLine("COL_ENABLED=" & Form1.lvTasks.Columns(3).Width)
        sw.WriteLine("COL_OUTPUT_DIR=" & Form1.lvTasks.Columns(4).Width)
        sw.WriteLine("COL_STATUS=" & Form1.lvTasks.Columns(5).Width)
        sw.WriteLine("COL_LAST_RUN_TIME=" & Form1.lvTasks.Columns(6).Width)
        sw.WriteLine("COL_END_TIME=" & Form1.lvTasks.Columns(7).Width)
        sw.WriteLine("COL_RESULT=" & Form1.lvTasks.Columns(8).Width)
        sw.WriteLine("COL_NEXT_RUN=" & Form1.lvTasks.Columns(9).Width)
        ' Watcher widths are taken from the live lvWatcher columns, while ReadSettings puts them
        ' into the COL_WATCH_ variables.
        sw.WriteLine("COL_WATCH_DIR=" & Form1.lvWatcher.Columns(0).Width)
        sw.WriteLine("COL_WATCH_NAME=" & Form1.lvWatcher.Columns(1).Width)
        sw.WriteLine("COL_WATCH_TYPE=" & Form1.lvWatcher.Columns(2).Width)
        sw.WriteLine("COL_WATCH_ACTION=" & Form1.lvWatcher.Columns(3).Width)
        sw.WriteLine("COL_WATCH_SIZE=" & Form1.lvWatcher.Columns(4).Width)
        sw.WriteLine("COL_WATCH_DATE=" & Form1.lvWatcher.Columns(5).Width)

        'File Explorer form
        sw.WriteLine("FORM_EXPLORER_WIDTH=" & FORM_EXPLORER_WIDTH)
        sw.WriteLine("FORM_EXPLORER_HEIGHT=" & FORM_EXPLORER_HEIGHT)
        sw.WriteLine("FORM_EXPLORER_TOP=" & FORM_EXPLORER_TOP)
        sw.WriteLine("FORM_EXPLORER_LEFT=" & FORM_EXPLORER_LEFT)

        'File Explorer listview
        sw.WriteLine("EXPLORER_COL_NAME=" & EXPLORER_COL_NAME)
        sw.WriteLine("EXPLORER_COL_SIZE=" & EXPLORER_COL_SIZE)
        sw.WriteLine("EXPLORER_COL_EXTENSION=" & EXPLORER_COL_EXTENSION)
        sw.WriteLine("EXPLORER_COL_DATE_MODIFIED=" & EXPLORER_COL_DATE_MODIFIED)

        'Process Log
        sw.WriteLine("LOG_INFO_WIDTH=" & LOG_INFO_WIDTH)
        sw.WriteLine("LOG_INFO_HEIGHT=" & LOG_INFO_HEIGHT)

        'Restore form
        sw.WriteLine("RESTORE_WIDTH=" & RESTORE_WIDTH)
        sw.WriteLine("RESTORE_HEIGHT=" & RESTORE_HEIGHT)

        'Restore log
        sw.WriteLine("RESTORE_LOG_PATH=" & RestoreLogPath)

        'Backup process
        sw.WriteLine("BACKUP_PROCESS_WIDTH=" & BACKUP_PROCESS_WIDTH)
        sw.WriteLine("BACKUP_PROCESS_HEIGHT=" & BACKUP_PROCESS_HEIGHT)

        'History form
        sw.WriteLine("HISTORY_WIDTH=" & HISTORY_WIDTH)
        sw.WriteLine("HISTORY_HEIGHT=" & HISTORY_HEIGHT)

        'General Settings - Options
        sw.WriteLine("RECENT_LISTS_MAX=" & RecentListsMax)
        sw.WriteLine("RECENT_TASKS_MAX=" & RecentTasksMax)

        'Send Error Report
        sw.WriteLine("SEND_ERROR_REPORT=" & SendErrorReport)
        sw.WriteLine("WARN_BEFORE_SENDING_ERROR=" & WarnBeforeSendingError)
        sw.WriteLine("SEND_ERROR_2_EMAIL=" & SendError2Email)
        sw.WriteLine("SEND_ERROR_2_EMAIL_ADDRESSES=" & SendError2EmailAddresses)

        'Save All Language Loaded
        sw.WriteLine("LANGUAGES=" & sLanguages)
        sw.WriteLine("SELECTED_LANG_CODE=" & sSelectedLangCode)

        'Opened Tasks
        Dim sOpened = GetOpenedTaks()
        sw.WriteLine("TASKS=" & sOpened)

        'Globals
        sw.WriteLine("STARTUP_ITEMS=" & sSTARTUP_ITEMS)
        sw.WriteLine("RUN_APP_AT_SYSTEM_STARTUP=" & bRUN_APP_AT_SYSTEM_STARTUP)

        ' Close flushes the buffer. Without it, the last lines could be lost.
        sw.Close()
        sw.Dispose()
        sw = Nothing

    End Sub

    ''' <summary>
    ''' Writes the opened tasks as the task list file that OpenTaskList reads. Save reuses the last
    ''' list opened or saved; Save As, or a first save, asks for the file.
    ''' </summary>
    Public Sub SaveTaskList(ByVal bSaveAs As Boolean)
        Try
            ' An empty task list writes nothing and leaves sSAVE_PATH unchanged, so a later Save
            ' still goes to the previous file.
            If Form1.lvTasks.Items.Count = 0 Then Exit Sub
            ' sSAVE_PATH doubles as the remembered target. Once it is set by the dialog, a plain
            ' Save writes there again without asking.
            If bSaveAs Or Trim(sSAVE_PATH) = "" Then
                Form1.SaveFileDialog1.FileName = ""
                Form1.SaveFileDialog1.Filter = "ServerBackup Task List files (*.sbl)|*.sbl|All files (*.*)|*.*"
                Form1.SaveFileDialog1.FilterIndex = 1
                ' Cancelling the dialog leaves sSAVE_PATH unchanged.
                If Form1.SaveFileDialog1.ShowDialog <> DialogResult.OK Then Exit Sub
                sSAVE_PATH = Form1.SaveFileDialog1.FileName
            End If
            Dim sw As StreamWriter = New StreamWriter(sSAVE_PATH, False, System.Text.Encoding.UTF8)
            ' The file is a single line: the TASK_FILENAMES key followed by the DELIMITER-joined
            ' task paths.
            sw.WriteLine("TASK_FILENAMES=" & GetOpenedTaks())
            sw.Close()
            sw.Dispose()
            sw = Nothing
            ' Runs only after the file was written without error, because an exception above jumps
            ' straight to the Catch.
            Add2Recent(True, sSAVE_PATH)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Joins the path column of every task row in list order, putting DELIMITER after each path,
    ''' including the last. For example, tasks with paths A and B give A &amp; DELIMITER &amp; B
    ''' &amp; DELIMITER. With no tasks it returns "".
    ''' </summary>
    Private Function GetOpenedTaks() As String
        If Form1.lvTasks.Items.Count = 0 Then Return ""
        Dim sText As String = ""
        For Each iItem As ListViewItem In Form1.lvTasks.Items
            Dim sPathname As String = iItem.SubItems(COL_PATHNAME_NUM).Text
            sText &= sPathname & DELIMITER
        Next
        Return sText
    End Function

    ''' <summary>
    ''' On a thread other than the control's UI thread, it calls itself again through Invoke, which
    ''' runs on the control's thread and blocks until done. Otherwise it sets, by reflection, every
    ''' public property whose name equals propName ignoring case. When no name matches, nothing
    ''' happens.
    ''' </summary>
    Public Sub SetControlPropertyValue(oControl As Control, propName As String, propValue As Object)
        If oControl.InvokeRequired Then
            ' The delegate type must have the same parameters as this sub, because the three
            ' arguments are passed in the same order.
            Dim d As New SetControlValueCallback(AddressOf SetControlPropertyValue)
            oControl.Invoke(d, New Object() {oControl, propName, propValue})
        Else
            Dim t As Type = oControl.[GetType]()
            Dim props As PropertyInfo() = t.GetProperties()
            For Each p As PropertyInfo In props
                If p.Name.ToUpper() = propName.ToUpper() Then
                    p.SetValue(oControl, propValue, Nothing)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Uses the same thread marshalling as SetControlPropertyValue, then returns the value of the
    ''' first public property whose name equals propName ignoring case.
    ''' </summary>
    Public Function GetControlPropertyValue(oControl As Control, propName As String)
        If oControl.InvokeRequired Then
            Dim d As New GetControlValueCallback(AddressOf GetControlPropertyValue)
            Return oControl.Invoke(d, New Object() {oControl, propName})
        Else
            Dim t As Type = oControl.[GetType]()
            Dim props As PropertyInfo() = t.GetProperties()
            For Each p As PropertyInfo In props
                If p.Name.ToUpper() = propName.ToUpper() Then
                    Return p.GetValue(oControl, Nothing)
                End If
            Next
        End If
        ' Reached only when no property name matches, so an unknown name gives Nothing rather than
        ' an error.
        Return Nothing
    End Function

End Module
