' Lists the folders and files of the directory in SelectedPath in a list view, adding a small icon
' for each entry and opening an entry with the shell on Enter or a left double-click. On load, the
' columns are set up first, then ShowFiles fills the rows and calls GetIcon once per row with that
' row's index. GetIcon counts on being called in row order from index 0, because it clears the
' shared image list at index 0 and always assigns the newest image. After filling,
' LoadListViewImages resets the shared event and starts an STA thread.
Imports System.Runtime.InteropServices

Public Class dirinfo
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
        Public szTypeName As String
    End Structure

    ''' <summary>
    ''' Shared by every instance and created signaled; LoadListViewImages resets it before starting
    ''' its thread.
    ''' </summary>
    Private Shared Event1 As New Threading.ManualResetEvent(True)
    Private sSelectedPath As String
    ''' <summary>
    ''' Never assigned, so it keeps DateTime's default value; the date column is left blank only for
    ''' entries whose last write time equals that default.
    ''' </summary>
    Private testTime As DateTime
    ''' <summary>
    ''' The struct is passed ByRef so the shell can fill in hIcon; cbFileInfo must be its marshalled
    ''' size, which GetIcon gets from Marshal.SizeOf.
    ''' </summary>
    Private Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_LARGEICON As Integer = &H0
    ''' <summary>
    ''' Frees an icon handle that SHGetFileInfo returned in hIcon.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Must be set before the window loads, because Load reads it; an empty or missing path leaves
    ''' the list empty, and the open handlers do nothing when it is empty.
    ''' </summary>
    Property SelectedPath() As String
        Get
            Return Me.sSelectedPath
        End Get
        Set(ByVal Value As String)
            Me.sSelectedPath = Value
        End Set
    End Property

    ''' <summary>
    ''' The title is set after ShowFiles, so it replaces the full path that ShowFiles writes into
    ''' it.
    ''' </summary>
    Private Sub dirinfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetUpListViewColumns()
        ShowFiles(sSelectedPath)
        Me.Text = GetPathLastDirectoryName(sSelectedPath)
        txtFullPath.Text = sSelectedPath
    End Sub

    Private Sub lvInfo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvInfo.KeyUp
        If e.KeyCode = Keys.Enter Then
            If sSelectedPath <> "" Then
                ' The loop exits after the first selected item, so only one entry opens even when
                ' several are selected.
                For Each i As ListViewItem In lvInfo.SelectedItems
                    Process.Start(sSelectedPath & "\" & i.Text)
                    Exit Sub
                Next
            End If
        End If
    End Sub

    Private Sub lvInfo_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvInfo.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If sSelectedPath <> "" Then
                ' The same rule as the Enter key applies: only the first selected item is opened.
                For Each i As ListViewItem In lvInfo.SelectedItems
                    Process.Start(sSelectedPath & "\" & i.Text)
                    Exit Sub
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The column order must match the order in which ShowFiles adds sub-items to each row: size,
    ''' type, then date after the name.
    ''' </summary>
    Private Sub SetUpListViewColumns()
        lvInfo.Columns.Add(" Name ", 200)
        lvInfo.Columns.Add(" Size  ", 80)
        lvInfo.Columns.Add(" Type  ", 80)
        lvInfo.Columns.Add(" Date Modified  ", 150)
    End Sub

    Private Sub ShowFiles(ByVal pathName As String)
        Dim foldersInDirectory As New ArrayList()
        Dim filesInDirectory As New ArrayList()
        Dim dir As IO.DirectoryInfo
        ' If the path is missing, the method returns and leaves whatever rows are already shown.
        If Not IO.Directory.Exists(pathName) Then
            Exit Sub
        End If
        dir = New IO.DirectoryInfo(pathName)
        Dim directories As IO.DirectoryInfo() = dir.GetDirectories()
        Dim directory As IO.DirectoryInfo
        
        For Each directory In directories
            foldersInDirectory.Add(directory.Name)
        Next

        Dim files As IO.FileInfo() = dir.GetFiles()
        Dim file As IO.FileInfo
        
        For Each file In files
            filesInDirectory.Add(file.Name)
        Next


        Dim iTotalItems As Integer = foldersInDirectory.Count + filesInDirectory.Count
        Dim i As Integer
        ' The list is filled only when the folder holds at least one file or folder; otherwise it
        ' is cleared.
        If iTotalItems > 0 Then
            ' Each group is sorted on its own, then the two are joined so that every folder comes
            ' before every file.
            foldersInDirectory.Sort()
            filesInDirectory.Sort()
            Me.Text = pathName

            Dim alTemp As New ArrayList(iTotalItems)
            alTemp.AddRange(foldersInDirectory)
            alTemp.AddRange(filesInDirectory)

            ' Redrawing is held off until EndUpdate, so the clear and the row additions appear as
            ' one change.
            lvInfo.BeginUpdate()
            lvInfo.Items.Clear()


            Dim item As String
            Dim iCount As Integer = 0
            Dim f As IO.FileInfo
            Dim isDrive As Boolean

            For Each item In alTemp
                    isDrive = False
                    ' A three-character name ending in ":\" such as "C:\" counts as a drive and
                    ' gets empty size and date cells.
                    If item.Length = 3 Then
                        If item.Substring(1).Equals(":\") Then
                            isDrive = True
                        End If
                    End If
                    Dim lvi As New ListViewItem(item)
                    With lvi
                        f = New System.IO.FileInfo(pathName & "\" & item)


                    ' GetAttr returns combined flags, so the size is shown for every entry
                    ' without the Directory flag. For example, 5000 bytes shows "5 KB", and 1024
                    ' bytes shows "1024 Bytes".
                    If Not isDrive And (GetAttr(pathName & "\" & item) And FileAttribute.Directory) = 0 Then
                        If f.Length > 1024 Then
                            .SubItems.Add(Format(f.Length / 1024, "#,### KB"))
                        Else
                            .SubItems.Add(Format(f.Length, "##0 Bytes"))
                        End If
                    ElseIf Not isDrive And GetAttr(pathName & "\" & item) = FileAttribute.Archive Then
                        If f.Length > 1024 Then
                            .SubItems.Add(Format(f.Length / 1024, "#,### KB"))
                        Else
                            .SubItems.Add(Format(f.Length, "##0 Bytes"))
                        End If

                    Else
                        .SubItems.Add("")
                    End If

                    ' The Type column shows the extension, e.g. ".txt"; a name without a dot shows
                    ' an empty cell.
                    .SubItems.Add(f.Extension)


                    If isDrive Then
                        .SubItems.Add("")

                    Else
                        f = New System.IO.FileInfo(pathName & "\" & item)
                        If DateTime.Compare(f.LastWriteTime, testTime) = 0 Then
                            .SubItems.Add("")
                        Else
                            .SubItems.Add(f.LastWriteTime)
                        End If
                    End If


                        ' The full path kept here is what GetIcon receives for this row.
                        .Tag = pathName & "\" & item
                    End With
                    lvInfo.Items.Add(lvi)
                    ' The row is added before GetIcon runs, so iCount is a valid index into the
                    ' list.
                    GetIcon(lvi.Tag, iCount)
                    iCount += 1
                Next
            lvInfo.EndUpdate()

            LoadListViewImages()

        Else
            lvInfo.Items.Clear()
        End If
    End Sub

    Private Sub LoadListViewImages()
        Dim fillThread As Threading.Thread

        Dim ts As New Threading.ThreadStart(AddressOf DoLoadLv)
        fillThread = New System.Threading.Thread(ts)
        fillThread.ApartmentState = Threading.ApartmentState.STA
        Event1.Reset()
        fillThread.Start()
    End Sub

    Private Sub DoLoadLv()
    End Sub
    ''' <summary>
    ''' Any exception is swallowed, so a failing entry keeps no icon and the remaining rows still
    ''' get theirs.
    ''' </summary>
    Public Sub GetIcon(ByVal path As String, ByVal iItem As Integer)

        Try

            Dim shinfo As SHFILEINFO = New SHFILEINFO
            Dim ret As IntPtr, file As String

            ' The first row clears the image list, so images from an earlier listing do not pile
            ' up.
            If iItem = 0 Then
                ImageListSmall.Images.Clear()
            End If

            lvInfo.SmallImageList = ImageListSmall
            ' The buffers are filled to the fixed lengths declared by SizeConst, 260 and 80.
            shinfo.szDisplayName = New String(Chr(0), 260)
            shinfo.szTypeName = New String(Chr(0), 80)
            Dim s As String = path
            ' Doubled backslashes are collapsed only after the first two characters, so a leading
            ' "\\" of a network path is kept, while "C:\d\\a.txt" becomes "C:\d\a.txt".
            s = s.Substring(0, 2) & s.Substring(2).Replace("\\", "\")
            Dim y As Integer = s.LastIndexOf("\")
            Dim g As Integer = s.Length - y
            ' This takes the text after the last backslash: for "C:\dir\a.txt", y is 6 and g is 6,
            ' so Substring(7, 5) gives "a.txt".
            file = s.Substring(y + 1, g - 1)
            ' The handle from the shell is destroyed right away; the image that is shown comes
            ' from ExtractAssociatedIcon below.
            ret = SHGetFileInfo(s, 0, shinfo, System.Runtime.InteropServices.Marshal.SizeOf(shinfo), SHGFI_ICON Or SHGFI_SMALLICON)
            If Not shinfo.hIcon.Equals(IntPtr.Zero) Then
                DestroyIcon(shinfo.hIcon)
            End If
            Dim iStandardFile As Image
            Dim icoAssoc As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(s)
            ' A bitmap copy is taken first, so the icon can be disposed while the image list keeps
            ' the copy.
            iStandardFile = icoAssoc.ToBitmap
            icoAssoc.Dispose()
            ImageListSmall.Images.Add(iStandardFile)
            ' The newest image matches iItem only while no earlier call has failed; after one
            ' failure, later rows point one image earlier.
            lvInfo.Items.Item(iItem).ImageIndex = ImageListSmall.Images.Count - 1

        Catch ex As Exception
        End Try

    End Sub


End Class
