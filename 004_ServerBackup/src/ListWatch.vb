' Loads watched-file change records from an XML file into a ListView on a background thread, with
' a progress bar and a status-label count. A constructor stores the target controls and starts the
' thread. AddListViewWatcherData reads one Data node and splits it into records. Each non-empty
' record not already listed is handed through the shared sLineAdd field to AddData2ListViewWatch,
' and every control change is made by a small parameterless Sub passed to InvokeMethod.
' StopLoading, hooked to StopLoadingWatchedData, clears the list and sets bStop so the loop ends
' early.
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices

Public Class ListWatch
    ''' <summary>
    ''' Shell call that fills an SHFILEINFO; with SHGFI_ICON Or SHGFI_SMALLICON it asks for a small
    ''' icon handle for the given path.
    ''' </summary>
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Structure SHFILEINFO
        Public hIcon As IntPtr             'handle to the icon representing the file
        Public iIcon As Integer         'index of the icon within the image list
        Public dwAttributes As Integer  'various attributes of the file
        ''' <summary>
        ''' The fixed-length string sizes must match the native buffers, MAX_PATH and 80 characters,
        ''' for the structure to marshal with the right layout.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=MAX_PATH)> Public szDisplayName As String  'path to the file
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Public szTypeName As String     'file type
    End Structure
    Private Const SHGFI_ICON As Int32 = &H100 ' retrieve handle to icon
    Private Const SHGFI_SMALLICON As Int32 = &H1 ' retrieve small icon
    Private Const SHGFI_LARGEICON As Int32 = &H0 ' retrieve large icon
    Private Const MAX_PATH As Integer = 260

    ''' <summary>
    ''' Count of icons this instance has appended to the SmallImageList, so the image added last has
    ''' index iImageIndexAutoWatch - 1.
    ''' </summary>
    Private iImageIndexAutoWatch As Integer = 0
    Private sGuid As String = ""
    Private sXMLFile As String
    Private objListView As ListView
    Private objProgressBar As ToolStripProgressBar
    Private iProgressMax As Object = 100
    ''' <summary>
    ''' Index of the first record to load; 0 means load from the start and clear the list first.
    ''' </summary>
    Private iAddFromLine As Long = 0
    Private trd As Thread
    Private trdIndex As Integer = 0
    ''' <summary>
    ''' Hand-off slot: the worker stores a record here just before invoking AddData2ListViewWatch,
    ''' which reads it, so it must be set before each such call.
    ''' </summary>
    Private sLineAdd As String = ""
    Private arListViewWatcherAddedItems As New ArrayList
    Private objToolStripStatusLabel As ToolStripStatusLabel
    ''' <summary>
    ''' Rows actually added during the current load; reset to 0 when a load starts and shown by
    ''' UpdateToolstripStatus.
    ''' </summary>
    Private iDataCount As Long = 0
    Private sLastRun As String = ""
    Public Property ListViewWatcherAddedItems() As ArrayList
        Get
            Return arListViewWatcherAddedItems
        End Get
        Set(ByVal value As ArrayList)
            arListViewWatcherAddedItems = value
        End Set
    End Property
    ''' <summary>
    ''' Full reload: clears the list now and loads every record. All fields are assigned before
    ''' InitThreadAddXMLData because the new thread reads them as soon as it starts.
    ''' </summary>
    Public Sub New(ByVal sg As String, ByVal sXMLFilename As String, ByVal objList As ListView, ByVal objProgress As ToolStripProgressBar, ByVal objStatusLabelDataCount As ToolStripStatusLabel, ByVal sLastRunTime As String)
        sGuid = sg
        sXMLFile = sXMLFilename
        objListView = objList
        objProgressBar = objProgress
        objToolStripStatusLabel = objStatusLabelDataCount
        sLastRun = sLastRunTime
        objListView.BringToFront()
        objListView.Items.Clear()
        InitThreadAddXMLData()
    End Sub
    ''' <summary>
    ''' Partial load: keeps the current rows and starts at record iBeginFromLine, so only records
    ''' from that index on are considered.
    ''' </summary>
    Public Sub New(ByVal sg As String, ByVal sXMLFilename As String, ByVal objList As ListView, ByVal iBeginFromLine As Long, ByVal objProgress As ToolStripProgressBar, ByVal objStatusLabelDataCount As ToolStripStatusLabel, ByVal sLastRunTime As String)
        sGuid = sg
        sXMLFile = sXMLFilename
        objListView = objList
        objProgressBar = objProgress
        objToolStripStatusLabel = objStatusLabelDataCount
        sLastRun = sLastRunTime
        iAddFromLine = iBeginFromLine
        objListView.BringToFront()
        InitThreadAddXMLData()
    End Sub
    Public Sub Dispose()
        trd.Abort()
        trd = Nothing
    End Sub
    Private Sub InitThreadAddXMLData()
        Try
            ' Each start names the thread with an increasing suffix, e.g. ThreadAddXMLData0 then
            ' ThreadAddXMLData1; as a background thread it does not keep the process alive.
            trd = New Thread(AddressOf AddListViewWatcherData)
            trd.Name = "ThreadAddXMLData" & trdIndex
            trd.IsBackground = True
            trd.Priority = ThreadPriority.Normal
            trd.Start()
            trdIndex = trdIndex + 1
        Catch ex As Exception

        End Try
    End Sub
    Private Sub StopLoading()
        Try
            Call InvokeMethod(AddressOf ListViewClear, True)
            Call InvokeMethod(AddressOf ProgressHide, True)
            bStop = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Set by StopLoading and checked once per non-empty record. StopLoading has already cleared
    ''' the list and hidden the progress bar, so the loop only ends the update and returns.
    ''' </summary>
    Private bStop As Boolean = False
    Public Sub AddListViewWatcherData()
        Try
            Dim myXMLData() As String
            Dim sData As String
            Dim objXMLData As New XMLData.XMLData(XMLDirPath)
            sData = objXMLData.ReadXMLData(sXMLFile, "QuabeLix32-ServerBackup/File/Guid/LastBackupDate/BackupFileNames/Data")
            ' Records are separated by the "!$)($!" marker; an empty Data value still yields one
            ' empty element, which the loops skip.
            myXMLData = Split(sData, "!$)($!")
            If IsNothing(myXMLData) = False AndAlso myXMLData.Length > 0 Then
                ' Subscribes StopLoading to StopLoadingWatchedData on each load that finds data.
                AddHandler StopLoadingWatchedData, AddressOf StopLoading
                iDataCount = 0
                ' BeginUpdate suspends redrawing while rows are added; both the early stop and
                ' normal completion call ListViewEndUpdateInit to match it.
                InvokeMethod(AddressOf ListViewBeginUpdateInit, True)
                ' The list is cleared on every load, except one that starts from a later line.
                If iAddFromLine = 0 Then InvokeMethod(AddressOf ListViewClear, True)
                If iAddFromLine > 0 Then
                    ' Progress covers only the records from the start index on: with 10 records
                    ' and iAddFromLine 4, Maximum is 6 and the loop visits indexes 4 to 9.
                    iProgressMax = myXMLData.Length - iAddFromLine
                    InvokeMethod(AddressOf ProgressInit, True)
                    For i As Integer = iAddFromLine To myXMLData.Length - 1
                        Dim sline As String = Trim(myXMLData(i))
                        If sline = "" Then Continue For
                        If bStop = True Then
                            InvokeMethod(AddressOf ListViewEndUpdateInit, True)
                            Exit Sub
                        End If
                        ' ListViewContainsItem is asked with the guid and the trimmed record so a
                        ' record already shown is not added again, yet the progress bar still
                        ' steps for it.
                        If Not ListViewContainsItem(objListView, sGuid, sline) Then
                            sLineAdd = sline
                            InvokeMethod(AddressOf AddData2ListViewWatch, True)
                        End If
                        InvokeMethod(AddressOf ProgressPerformStep, True)
                    Next
                    InvokeMethod(AddressOf ProgressHide, True)
                Else
                    iProgressMax = myXMLData.Length
                    InvokeMethod(AddressOf ProgressInit, True)
                    For Each sline As String In myXMLData
                        Dim sLineTrimmed As String = Trim(sline)
                        If sLineTrimmed = "" Then Continue For
                        If bStop = True Then
                            InvokeMethod(AddressOf ListViewEndUpdateInit, True)
                            Exit Sub
                        End If
                        If Not ListViewContainsItem(objListView, sGuid, sLineTrimmed) Then
                            sLineAdd = sLineTrimmed
                            InvokeMethod(AddressOf AddData2ListViewWatch, True)
                        End If
                        InvokeMethod(AddressOf ProgressPerformStep, True)
                    Next
                    InvokeMethod(AddressOf ProgressHide, True)
                End If
                InvokeMethod(AddressOf ListViewEndUpdateInit, True)
                InvokeMethod(AddressOf UpdateToolstripStatus, True)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ListViewBeginUpdateInit()
        Try
            objListView.BeginUpdate()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ListViewEndUpdateInit()
        Try
            objListView.EndUpdate()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ListViewClear()
        Try
            objListView.Items.Clear()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' With iDataCount 1 the label reads "Data Monitoring : 1 change", with 3 it reads "Data
    ''' Monitoring : 3 changes", and " since last backup" is appended only when sLastRun is
    ''' non-empty.
    ''' </summary>
    Private Sub UpdateToolstripStatus()
        Try
            If iDataCount = 1 Then
                objToolStripStatusLabel.Text = "Data Monitoring : " & iDataCount & " change"
                If sLastRun <> "" Then
                    objToolStripStatusLabel.Text &= " since last backup"
                End If
            ElseIf iDataCount > 1 Then
                objToolStripStatusLabel.Text = "Data Monitoring : " & iDataCount & " changes"
                If sLastRun <> "" Then
                    objToolStripStatusLabel.Text &= " since last backup"
                End If
            ElseIf iDataCount = 0 Then
                objToolStripStatusLabel.Text = "Data Monitoring : No changes yet"
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds one row from sLineAdd, whose fields are split on "*@!*": field 0 is the item text,
    ''' fields 1 to 5 are subitems, and field 3 picks the back colour; any other value of field 3
    ''' keeps the default colour.
    ''' </summary>
    Private Sub AddData2ListViewWatch()
        Try
            Dim myValues() As String = Split(sLineAdd, "*@!*")
            ' The duplicate check is repeated here, against the control's items at the moment the
            ' row would be added.
            If ListViewContainsItem(objListView, sGuid, sLineAdd) Then Exit Sub
            Dim lvix As ListViewItem
            lvix = objListView.Items.Add(myValues(0))
            lvix.SubItems.Add(myValues(1))
            lvix.SubItems.Add(myValues(2))
            lvix.SubItems.Add(myValues(3))
            lvix.SubItems.Add(myValues(4))
            lvix.SubItems.Add(myValues(5))
            Select Case myValues(3)
                Case "Changed"
                    lvix.BackColor = Color.YellowGreen
                Case "Created"
                    lvix.BackColor = Color.LightGray
                Case "Renamed"
                    lvix.BackColor = Color.LightPink
                Case "Deleted"
                    lvix.BackColor = Color.Tomato
            End Select
            ' Only rows that reach this point are counted, so skipped duplicates do not raise the
            ' status count.
            iDataCount = iDataCount + 1
            lvix.EnsureVisible()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ProgressInit()
        Try
            objProgressBar.Minimum = 0
            objProgressBar.Value = 0
            objProgressBar.Step = 1
            ' Maximum comes from iProgressMax, which the loader sets before invoking this; Step 1
            ' means each PerformStep advances by one record.
            objProgressBar.Maximum = iProgressMax
            objProgressBar.Visible = True
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ProgressPerformStep()
        Try
            objProgressBar.PerformStep()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ProgressHide()
        Try
            objProgressBar.Visible = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Picks an icon for sItem, appends it to the list view's SmallImageList and returns its index:
    ''' a generic image for paths without an extension, an .SBF image when the upper-cased path
    ''' contains .SBF, otherwise the first icon from RegIcon.RegistryDefaultIcon. Any failure
    ''' returns 0.
    ''' </summary>
    Private Function GetListViewAutoWatchImage(ByVal sItem As String) As Integer
        Try
            Dim retval As IntPtr
            Dim IcoInfo As SHFILEINFO
            Dim objIcon As Icon
            IcoInfo = New SHFILEINFO
            ' Prefills the strings to the buffer lengths declared on the structure.
            IcoInfo.szDisplayName = New String(Chr(0), MAX_PATH)
            IcoInfo.szTypeName = New String(Chr(0), 80)
            retval = SHGetFileInfo(sItem, 0, IcoInfo, Marshal.SizeOf(IcoInfo), SHGFI_ICON Or SHGFI_SMALLICON)
            If Path.GetExtension(sItem) = "" Then
                objIcon = Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\Generic-Green.ico")
            ElseIf InStr(sItem.ToUpper, ".SBF") > 0 Then
                objIcon = Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\sbficon.ico")
            Else
                Dim rdActiveIcon As New RegIcon.RegistryDefaultIcon
                Dim retIcon() As Icon = rdActiveIcon.ExtractIcons(sItem, 0)
                objIcon = retIcon(0)
            End If
            objListView.SmallImageList.Images.Add(objIcon)
            iImageIndexAutoWatch = iImageIndexAutoWatch + 1
        Catch ex As Exception
            Return 0
        End Try
        ' After an append the counter is one past the new image, e.g. the third image added
        ' returns 2.
        Return iImageIndexAutoWatch - 1
    End Function
End Class
