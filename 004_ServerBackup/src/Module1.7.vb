Option Strict Off
Option Explicit On

Imports ServerBackup.Options
Imports Microsoft.Win32
Imports ServerBackup.LogFile
Imports ServerBackup.XMLData
Imports System.IO
Imports Ionic.Zip
Imports Ionic.Crc
Imports System.Threading
Imports wulib
Partial Module Module1

    ' OTHER VARIABLES ********************************************************************************************************

    ''' <summary>
    ''' RETURNS THE TEXT OF A LIST VIEW ITEM OR SUB ITEM, THREAD SAFE
    ''' </summary>
    ''' <param name="oControl">LIST VIEW CONTROL</param>
    ''' <param name="iItem">ITEM INDEX</param>
    ''' <param name="iSubItem">SUB ITEM INDEX, -1 FOR THE ITEM ITSELF</param>
    ''' <returns>STRING</returns>
    ''' <remarks></remarks>
    Public Function GetListViewItemValue(ByVal oControl As Control, ByVal iItem As Integer, ByVal iSubItem As Integer) As String
        If oControl.InvokeRequired Then
            Dim d As New GetListViewItemValueCallback(AddressOf GetListViewItemValue)
            ' The call is re-entered on the control's thread with the same arguments, where
            ' InvokeRequired is False.
            Return CStr(oControl.Invoke(d, New Object() {oControl, iItem, iSubItem}))
        Else
            If iSubItem > -1 Then
                Return DirectCast(oControl, ListView).Items(iItem).SubItems(iSubItem).Text
            End If
            Return DirectCast(oControl, ListView).Items(iItem).Text
        End If
        Return ""
    End Function

    ''' <summary>
    ''' INVOKES A METHOD ON THE MAIN FORM THREAD
    ''' </summary>
    ''' <param name="aMethod">METHOD TO INVOKE</param>
    ''' <param name="ThrowMainFormMissingError"></param>
    ''' <remarks></remarks>
    Public Sub InvokeMethod(ByVal aMethod As MethodInvoker, Optional ByVal ThrowMainFormMissingError As Boolean = True)
        Try
            ' With the default True and no open forms, OpenForms(0) throws and the Catch drops the
            ' call. In both cases aMethod is not run.
            If Not ThrowMainFormMissingError AndAlso Application.OpenForms.Count = 0 Then
                Exit Sub
            End If
            ' The first form in OpenForms is taken as the UI thread owner.
            Dim mainForm As Form = Application.OpenForms(0)
            If mainForm.InvokeRequired Then
                mainForm.Invoke(aMethod)
            Else
                aMethod.Invoke()
            End If
            mainForm = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' SHUTS DOWN, RESTARTS, LOGS OFF, HIBERNATES OR SUSPENDS THE COMPUTER
    ''' </summary>
    ''' <param name="sSHUTDOWN_ACTION">ACTION NAME</param>
    ''' <param name="bWakeUpOnSuspend">SET A WAKE UP TIMER BEFORE HIBERNATE/SUSPEND</param>
    ''' <param name="dtNextRun">WAKE UP TIME</param>
    ''' <remarks></remarks>
    Public Sub ShutdownComputer(ByVal sSHUTDOWN_ACTION As String, Optional ByVal bWakeUpOnSuspend As Boolean = False, _
                                Optional ByVal dtNextRun As DateTime = Nothing)
        Dim hibernateWakeUp, suspendWakeUp As WakeUPTimer.WakeUP
        ' A host that refuses the action leaves the finished backup's result as it is.
        Try
        ' Action names must match exactly. Any other value does nothing.
        Select Case sSHUTDOWN_ACTION
            Case "Shutdown"
                ' "-t 00" gives a zero-second delay.
                Process.Start("shutdown.exe", "-s -t 00")
            Case "Restart"
                Process.Start("shutdown.exe", "-r -t 00")
            Case "Log Off"
                Process.Start("shutdown.exe", "-l -t 00")
            Case "Hibernate"
                If bWakeUpOnSuspend And Not IsNothing(dtNextRun) Then
                    hibernateWakeUp = New WakeUPTimer.WakeUP
                    hibernateWakeUp.SetWakeUpTime(dtNextRun)
                End If
                ' Wake events stay enabled (third argument False) so the timer set above can
                ' resume the machine. The second argument forces the change without asking running
                ' programs.
                Application.SetSuspendState(PowerState.Hibernate, True, False)
            Case "Suspend"
                If bWakeUpOnSuspend And Not IsNothing(dtNextRun) Then
                    suspendWakeUp = New WakeUPTimer.WakeUP
                    suspendWakeUp.SetWakeUpTime(dtNextRun)
                End If
                Application.SetSuspendState(PowerState.Suspend, True, False)
        End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' RETURNS THE LAST DIRECTORY NAME OF A PATH
    ''' </summary>
    ''' <param name="sPath">PATH</param>
    ''' <returns>STRING</returns>
    ''' <remarks></remarks>
    Public Function GetPathLastDirectoryName(ByVal sPath As String) As String
        Dim arParts As String() = Split(Replace(sPath, "/", "\"), "\")
        ' The text after the last backslash or slash is returned. "C:\Data\Logs" gives "Logs",
        ' "C:\Data\" gives "", and a path with neither is returned whole.
        Return arParts(arParts.Length - 1)
    End Function

    ''' <summary>
    ''' BUILDS AN OUTPUT FILENAME FROM A FORMAT
    ''' </summary>
    ''' <param name="sFormat">FORMAT WITH %FILENAME%, %DATETIME%, %YEAR%... TAGS</param>
    ''' <param name="sFileName">FILENAME</param>
    ''' <returns>STRING</returns>
    ''' <remarks></remarks>
    Public Function MakeOutputFilename(ByVal sFormat As String, ByVal sFileName As String) As String
        Dim dtNow As DateTime
        MakeOutputFilename = ""
        dtNow = Now
        ' With a Nothing format, each step errors and is skipped, and the result stays "".
        On Error Resume Next
        ' The whole format is upper-cased, so literal text comes out in capitals. Tags also match
        ' without the % signs, because "%" is only stripped at the end. For example,
        ' "%filename%-%hour%%minute%" with "db" at 14:05 gives "db-1405".
        sFormat = sFormat.ToUpper()
        ' The file name is inserted before the other tags are replaced. Any upper-case tag word
        ' inside the name, such as "DAY", is therefore replaced too.
        MakeOutputFilename = sFormat.Replace("Filename".ToUpper(), sFileName)
        ' The timestamp is day first (ddMMyyyyHHmmss), so names built from it do not sort
        ' chronologically.
        MakeOutputFilename = MakeOutputFilename.Replace("Datetime".ToUpper(), Format(dtNow, "ddMMyyyyHHmmss"))
        MakeOutputFilename = MakeOutputFilename.Replace("Year".ToUpper(), Format(dtNow, "yyyy"))
        MakeOutputFilename = MakeOutputFilename.Replace("Month".ToUpper(), Format(dtNow, "MM"))
        MakeOutputFilename = MakeOutputFilename.Replace("Day".ToUpper(), Format(dtNow, "dd"))
        MakeOutputFilename = MakeOutputFilename.Replace("Hour".ToUpper(), Format(dtNow, "HH"))
        MakeOutputFilename = MakeOutputFilename.Replace("Minute".ToUpper(), Format(dtNow, "mm"))
        MakeOutputFilename = MakeOutputFilename.Replace("Second".ToUpper(), Format(dtNow, "ss"))
        MakeOutputFilename = MakeOutputFilename.Replace("%", "")
    End Function

    ''' <summary>
    ''' RETURNS THE COMPRESSION LEVEL NUMBER FOR A LEVEL NAME
    ''' </summary>
    ''' <param name="sComprLevel">LEVEL NAME</param>
    ''' <returns>INTEGER</returns>
    ''' <remarks></remarks>
    Public Function GetCompressionLevel(ByVal sComprLevel As String) As Integer
        Select Case sComprLevel
            Case "Maximum"
                Return 9
            Case "Normal"
                Return 8
            Case "Fast"
                Return 5
            Case "Super Fast"
                Return 1
            Case "None"
                Return 0
        End Select
        ' Unknown names fall back to 8, the same as "Normal". Levels run from 0 (store only) to 9.
        Return 8
    End Function

    ''' <summary>
    ''' READS ALL LINES OF A FILE
    ''' </summary>
    ''' <param name="sFilename">FILE TO READ</param>
    ''' <returns>ARRAYLIST OF LINES</returns>
    ''' <remarks></remarks>
    Public Function CopyFileData(ByVal sFilename As String) As ArrayList
        ' A missing file gives an empty list. A read error gives the lines read so far. The result
        ' is never Nothing.
        Dim arData As New ArrayList
        Dim sLine As String = ""
        Try
            If File.Exists(sFilename) Then
                Dim sr As New StreamReader(sFilename)
                Do While Not sr.EndOfStream
                    sLine = sr.ReadLine()
                    arData.Add(sLine)
                Loop
                sr.Close()
                sr.Dispose()
                sr = Nothing
            End If
        Catch ex As Exception
        End Try
        Return arData
    End Function

    ''' <summary>
    ''' WRITES LINES TO A FILE, REPLACING THE VALUE OF A FIELD
    ''' </summary>
    ''' <param name="arData">LINES</param>
    ''' <param name="sFilename">FILE TO WRITE</param>
    ''' <param name="sFieldName">FIELD NAME</param>
    ''' <param name="sNewValue">NEW FIELD VALUE</param>
    ''' <returns>BOOLEAN</returns>
    ''' <remarks></remarks>
    Public Function WriteFileData(ByVal arData As ArrayList, ByVal sFilename As String, ByVal sFieldName As String, ByVal sNewValue As String) As Boolean
        Dim bResult As Boolean = False
        Dim sw As StreamWriter
        Dim sLine As String
        Try
            ' The read-only attribute is cleared so the file can be overwritten. A missing file
            ' throws here, which shows the message and returns False.
            File.SetAttributes(sFilename, FileAttributes.Normal)
            sw = New StreamWriter(sFilename, False, System.Text.Encoding.UTF8)
            For Each sLine In arData
                ' InStr matches anywhere in the line. Every line containing the field name is
                ' rewritten, including longer names such as "BackupPath" when the field is "Path".
                If InStr(sLine, sFieldName) > 0 Then
                    sLine = sFieldName & "=" & sNewValue
                End If
                sw.WriteLine(sLine.ToString())
            Next
            sw.Close()
            sw.Dispose()
            sw = Nothing
            bResult = True
        Catch ex As Exception
            MsgBox(ex.Message & " WRITEFILEDATA", MsgBoxStyle.OkOnly, PROGRAM_NAME)
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' SETS THE NOTIFY ICON TEXT AND SHOWS A BALLOON TIP
    ''' </summary>
    ''' <param name="sTipText">BALLOON TIP TEXT</param>
    ''' <param name="sNotifyText">NOTIFY ICON TEXT</param>
    ''' <remarks></remarks>
    Public Sub SetNotifyInfo(ByVal sTipText As String, ByVal sNotifyText As String)
        Try
            ' A backup thread's call runs on the main window's thread, which owns the tray icon and
            ' so also the balloon.
            If Application.OpenForms.Count > 0 AndAlso Application.OpenForms(0).InvokeRequired Then
                Application.OpenForms(0).Invoke(New Action(Of String, String)(AddressOf SetNotifyInfo), sTipText, sNotifyText)
                Exit Sub
            End If
            ' NotifyIcon.Text accepts at most 63 characters. The tip text is cut only when the
            ' notify text is long, and it must then be at least 63 characters long; otherwise the
            ' Catch skips the balloon.
            If sNotifyText.Length >= 64 Then
                NotifyIconObject.Text = sNotifyText.Substring(0, 63)
                NotifyIconObject.BalloonTipText = sTipText.Substring(0, 63)
            Else
                NotifyIconObject.Text = sNotifyText
                NotifyIconObject.BalloonTipText = sTipText
            End If
            NotifyIconObject.BalloonTipIcon = ToolTipIcon.Info
            NotifyIconObject.BalloonTipTitle = PROGRAM_NAME
            NotifyIconObject.ShowBalloonTip(6000)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ADDS A FILE TO THE RECENT LISTS OR RECENT TASKS AND REBUILDS THE MENU
    ''' </summary>
    ''' <param name="bTaskList">-TRUE- TASK LIST; -FALSE- TASK</param>
    ''' <param name="sFilename">FILE TO ADD</param>
    ''' <remarks></remarks>
    Public Sub Add2Recent(ByVal bTaskList As Boolean, ByVal sFilename As String)
        Dim sw As StreamWriter = Nothing
        Dim arRecent As ArrayList
        Dim sRecentFile As String = ""
        Dim fi As FileInfo
        Dim iCounter As Integer
        Dim sName As String
        Dim i As Integer
        Dim arParts As String()
        Dim sItemName, sItemPath As String
        Try
            If bTaskList Then
                sRecentFile = RecentLists
                If Not File.Exists(sRecentFile) Then
                    ' The stream returned by File.Create is disposed at once, so CopyFileData can
                    ' open the file.
                    File.Create(sRecentFile).Dispose()
                End If
                arRecent = CopyFileData(sRecentFile)
                If IsNothing(arRecent) Then
                    arRecent = New ArrayList
                End If
            Else
                sRecentFile = RecentTasks
                If Not File.Exists(sRecentFile) Then
                    File.Create(sRecentFile).Dispose()
                End If
                arRecent = CopyFileData(sRecentFile)
                If IsNothing(arRecent) Then
                    arRecent = New ArrayList
                End If
            End If

            fi = New FileInfo(sFilename)
            sName = fi.Name
            fi = Nothing
            If bTaskList Then
                sName = sName.Replace(".sbl", "")
            Else
                sName = sName.Replace(".sbt", "")
            End If

            ' Each entry is "yyyy/MM/dd HH:mm:ss" + DELIMITER + name + DELIMITER + full path. The
            ' stamp is fixed-width and year first, so a plain string sort is chronological, and
            ' Reverse puts the newest first. The delimiter contains "*", which Windows forbids in
            ' file names, so it cannot occur inside the name or the path.
            arRecent.Add(Format(Now, "yyyy/MM/dd HH:mm:ss") & DELIMITER & sName & DELIMITER & sFilename)
            arRecent.Sort()
            arRecent.Reverse()

            If bTaskList Then
                My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems.Clear()
            Else
                My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems.Clear()
            End If

            sw = New StreamWriter(sRecentFile, False, System.Text.Encoding.UTF8)
            iCounter = 0
            For i = 0 To arRecent.Count - 1
                sw.WriteLine(arRecent(i).ToString())
                ' A line without two delimiters makes arParts(2) throw. The Catch then closes the
                ' writer, so the file keeps only the lines written before that point.
                arParts = Split(arRecent(i).ToString(), DELIMITER)
                sItemName = Trim(arParts(1))
                sItemPath = Trim(arParts(2))
                If bTaskList Then
                    ' Only the newest entry for a given name becomes a menu item, because later
                    ' duplicates already have a key. The file still keeps every duplicate line.
                    If Not My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems.ContainsKey(sItemName) Then
                        My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems.Add(sItemName)
                        ' Items are only ever added after the Clear above, so the new item sits at
                        ' index iCounter. Skipping duplicates does not advance iCounter.
                        My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems(iCounter).Name = sItemName
                        My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems(iCounter).Tag = sItemPath
                        AddHandler My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems(iCounter).Click, AddressOf RecentListsClick
                        iCounter = iCounter + 1
                    End If
                    If My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems.Count = iRecentListsMax Then
                        Exit For
                    End If
                Else
                    If Not My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems.ContainsKey(sItemName) Then
                        My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems.Add(sItemName)
                        My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems(iCounter).Name = sItemName
                        My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems(iCounter).Tag = sItemPath
                        AddHandler My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems(iCounter).Click, AddressOf RecentTasksClick
                        iCounter = iCounter + 1
                    End If
                    If My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems.Count = iRecentTasksMax Then
                        Exit For
                    End If
                End If
                ' Each menu stops at its own maximum, and at 100 when either maximum is above 100.
                ' Only the lines visited before the break are written back, so older entries past
                ' the limit are dropped from the recent file.
                If iCounter = IIf(bTaskList, iRecentListsMax, iRecentTasksMax) OrElse (iRecentListsMax > 100 Or iRecentTasksMax > 100) AndAlso iCounter >= 100 Then
                    Exit For
                End If
            Next
            sw.Close()
            sw.Dispose()
            sw = Nothing
        Catch ex As Exception
            If Not IsNothing(sw) Then
                sw.Close()
                sw.Dispose()
                sw = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' OPENS THE PRESSED RECENT TASK LIST
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RecentListsClick()
        Dim item As ToolStripItem
        For Each item In My.Forms.Form1.RecentListsToolStripMenuItem.DropDownItems
            ' These handlers get no sender, so the clicked item is found by its Pressed state. If
            ' none is pressed, nothing opens.
            If item.Pressed Then
                OpenTaskList(CStr(item.Tag))
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' OPENS THE PRESSED RECENT TASK
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RecentTasksClick()
        Dim item As ToolStripItem
        For Each item In My.Forms.Form1.RecentTasksToolStripMenuItem.DropDownItems
            If item.Pressed Then
                AddExistingTask(CStr(item.Tag), -1, True)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' REMOVES A FORM FROM THE OPENED FORMS MENU
    ''' </summary>
    ''' <param name="f">FORM TO REMOVE</param>
    ''' <remarks></remarks>
    Public Sub RemoveFormFromContextMenu(ByVal f As Form)
        Dim item As ToolStripItem
        For Each item In My.Forms.Form1.OpenedFormsToolStripMenuItem.DropDownItems
            ' The item's Name must equal the form's Text, so a renamed form is not found.
            If item.Name = f.Text Then
                ' Exit right after Remove, because continuing the For Each over the changed
                ' collection would throw.
                My.Forms.Form1.OpenedFormsToolStripMenuItem.DropDownItems.Remove(item)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' CHECKS IF A FORM WITH THE GIVEN TEXT IS OPENED
    ''' </summary>
    ''' <param name="sFormText">FORM TEXT</param>
    ''' <param name="fm">RETURNS THE FOUND FORM</param>
    ''' <returns>BOOLEAN</returns>
    ''' <remarks></remarks>
    Public Function IsLogFormOpened(ByVal sFormText As String, ByRef fm As Form) As Object
        ' fm is left unchanged when no form matches. The Boolean result is returned boxed as
        ' Object.
        For Each frm As Form In My.Application.OpenForms
            If frm.Text = sFormText Then
                fm = frm
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' ASSOIATES SBL FILES WITH SIGN IN REGISTRY
    ''' ADDITIONAL FILE ASSOCIATION WILL BE ADDED IN FUTURE
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AssociateServerBackupFiles()
        ' All three types are rewritten only when at least one extension key is missing. Only the
        ' keys' existence is checked, not their values. Writing under ClassesRoot can throw
        ' without administrator rights, and there is no Catch here.
        If IsFilesAssociated() = False Then
        My.Computer.Registry.ClassesRoot.CreateSubKey(".SBL").SetValue("", "ServerBackup.SBLFile", RegistryValueKind.String)
        ' "%l" is replaced by the shell with the long file path. The quotes keep paths with spaces
        ' as a single argument.
        My.Computer.Registry.ClassesRoot.CreateSubKey("ServerBackup.SBLFile\shell\open\command").SetValue("", (Application.ExecutablePath & " " & Chr(34) & "%l" & Chr(34) & " "), RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.CreateSubKey("ServerBackup.SBLFile\DefaultIcon").SetValue("", (My.Application.Info.DirectoryPath & "\images\sblicon.ico"), RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.OpenSubKey("ServerBackup.SBLFile", True).SetValue("", "ServerBackup Task List File", RegistryValueKind.String)

        My.Computer.Registry.ClassesRoot.CreateSubKey(".SBT").SetValue("", "ServerBackup.SBTFile", RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.CreateSubKey("ServerBackup.SBTFile\shell\open\command").SetValue("", (Application.ExecutablePath & " " & Chr(34) & "%l" & Chr(34) & " "), RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.CreateSubKey("ServerBackup.SBTFile\DefaultIcon").SetValue("", (My.Application.Info.DirectoryPath & "\images\sbticon.ico"), RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.OpenSubKey("ServerBackup.SBTFile", True).SetValue("", "ServerBackup Task File", RegistryValueKind.String)

        My.Computer.Registry.ClassesRoot.CreateSubKey(".SBF").SetValue("", "ServerBackup.SBFFile", RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.CreateSubKey("ServerBackup.SBFFile\shell\open\command").SetValue("", (Application.ExecutablePath & " " & Chr(34) & "%l" & Chr(34) & " "), RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.CreateSubKey("ServerBackup.SBFFile\DefaultIcon").SetValue("", (My.Application.Info.DirectoryPath & "\images\sbficon.ico"), RegistryValueKind.String)
        My.Computer.Registry.ClassesRoot.OpenSubKey("ServerBackup.SBFFile", True).SetValue("", "ServerBackup Compressed File", RegistryValueKind.String)
        End If
    End Sub

    ''' <summary>
    ''' CHECKS FOR PREVIOUS FILE ASSOCIATIONS
    ''' </summary>
    ''' <returns>BOOLEAN</returns>
    ''' <remarks></remarks>
    Private Function IsFilesAssociated() As Boolean
        Dim Key As RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey(".SBL")
        If IsNothing(Key) Then
            Return False
        End If
        Key = My.Computer.Registry.ClassesRoot.OpenSubKey(".SBT")
        If IsNothing(Key) Then
            Return False
        End If
        Key = My.Computer.Registry.ClassesRoot.OpenSubKey(".SBF")
        If IsNothing(Key) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' FINDS A DRIVE TYPE: ROM, HDD, FILE...
    ''' </summary>
    ''' <param name="sDriveName">DRIVE LETTER</param>
    ''' <param name="bSearchByDriveName"></param>
    ''' <param name="bSearchByDriveVolumeLabel"></param>
    ''' <returns>DRIVE TYPE</returns>
    ''' <remarks></remarks>
    Public Function GetDriveType(ByVal sDriveName As String, Optional ByVal bSearchByDriveName As Boolean = True, _
                                 Optional ByVal bSearchByDriveVolumeLabel As Boolean = False) As IO.DriveType

        Dim ResultDriveType As DriveType = Nothing
        Try
            Dim drives As DriveInfo() = DriveInfo.GetDrives()
            Dim drive2Check As DriveInfo
            For Each drive2Check In drives
                If bSearchByDriveName Then
                    ' sDriveName must match DriveInfo.Name exactly, including the trailing
                    ' backslash, as in "C:\". With no match the result is DriveType.Unknown (0).
                    If sDriveName = drive2Check.Name Then
                        ResultDriveType = drive2Check.DriveType
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return ResultDriveType
    End Function

    ''' <summary>
    ''' ADD OR REMOVES AN ARRAY OF CHECKED/UNCHECKED NODES
    ''' </summary>
    ''' <param name="node">NODE TO CHECK</param>
    ''' <param name="iFiles2Backup">FILE COUNTER</param>
    ''' <param name="iTotalSize">TOTAL FILES SIZE COUNTER </param>
    ''' <returns>BOOLEAN: -TRUE- SUCCESS RESULT; -FALSE- ERROR RESULT</returns>
    ''' <remarks></remarks>
    Public Function AddArrayCheckedNodes(ByVal node As TreeNode, Optional ByRef iFiles2Backup As Long = Nothing, _
                                         Optional ByRef iTotalSize As Long = Nothing) As Boolean
        Dim bResult As Boolean = False
        Try



            ' If Tag is not a CShItem, the cast throws and the function returns False through the
            ' Catch.
            Dim sNodePath As String = DirectCast(node.Tag, ExpTreeLib.CShItem).Path

            'SPECIAL CHECK FOR DESKTOP NODE
            If IsNothing(DirectCast(node.Tag, ExpTreeLib.CShItem).Parent) Then
                Dim s As String = ExpTreeLib.CShItem.DesktopDirectoryPath
                If My.Computer.FileSystem.SpecialDirectories.Desktop = s Then
                    sNodePath = s
                    If Not node.Checked Then
                        ' Unchecking the Desktop root clears the whole selection, because every
                        ' other path lies beneath it.
                        AddedItems.Clear()
                        Return True
                    End If
                End If
            End If

            'SPECIAL CHECK FOR MYCOMPUTER NODE
            If Not IO.Directory.Exists(sNodePath) Then
                Dim s As String = DirectCast(node.Tag, ExpTreeLib.CShItem).DisplayName

                If s = IO.Path.GetFileName(ExpTreeLib.CShItem.strMyComputer) Then
                    sNodePath = s
                    If Not node.Checked Then
                        AddedItems.Clear()
                        Return True
                    End If
                End If

            End If

            If IsNothing(AddedItems) Then
                AddedItems = New ArrayList
            End If

            ' An already listed path still reports success.
            If node.Checked Then
                bResult = True
                If AddedItems.Contains(sNodePath) = True Then
                    'NO ACTION NEEDED
                Else
                    AddedItems.Add(sNodePath)
                    FileToCheckSize = sNodePath
                    AddOrRemove = True
                End If
            Else
                'REMOVE/UNCHECKED
                If AddedItems.Contains(sNodePath) = True Then
                    'REMOVE IT NOW
                    bResult = True
                    AddedItems.Remove(sNodePath)
                ElseIf Not IsNothing(node.Parent) Then
                    ' The parent's path already covers this node. Unchecking the node replaces the
                    ' parent with its other direct children. For example, parent D with children
                    ' A, B and C: unchecking B removes D and adds A and C.
                    If IsParentAdded(node.Parent) Then
                        Dim arParentSub As ArrayList = GetParentSubNodes(node.Parent)
                        If arParentSub.Count > 0 Then
                            arParentSub = ExcludeFromSubNodes(arParentSub, sNodePath)
                            For Each o As Object In arParentSub
                                AddedItems.Add(o)
                            Next

                            RemoveParent(node.Parent)
                            ' The list is sorted after the parent is swapped for its children.
                            AddedItems.Sort()

                            bResult = True
                        End If
                    Else
                        ' Otherwise, every checked descendant reached through checked nodes is
                        ' removed. The node itself is not in the list at this point.
                        Dim arResultChildren As ArrayList = New ArrayList
                        GetNodeCheckedChildren(node, arResultChildren)
                        If arResultChildren.Count > 0 Then
                            RemoveSubNodes(arResultChildren)
                            bResult = True
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        Return bResult
    End Function

    ' FUNCTION TO CHECK, ADD OR REMOVE PARENT NODES
    ' ADD CHECKED ITEMS MUST BE USED WITH IT
    Private Function IsParentAdded(ByVal parentNode As TreeNode) As Boolean
        Dim bResult As Boolean = False
        Try

            Dim sPath As String = DirectCast(parentNode.Tag, ExpTreeLib.CShItem).Path
            'CHECK IT
            If AddedItems.Contains(sPath) = True Then
                bResult = True
            End If
        Catch ex As Exception
        End Try

        Return bResult
    End Function

    Private Function GetParentSubNodes(ByVal parentNode As TreeNode) As ArrayList
        Dim arPaths As ArrayList = New ArrayList
        Try
            For Each node As TreeNode In parentNode.Nodes
                Dim sPath As String = DirectCast(node.Tag, ExpTreeLib.CShItem).Path
                arPaths.Add(sPath)
            Next
        Catch ex As Exception
        End Try
        Return arPaths
    End Function

    Private Function ExcludeFromSubNodes(ByVal ar As ArrayList, ByVal sExcludeNodePath As String) As ArrayList
        Try


            If ar.Contains(sExcludeNodePath) Then
                ar.Remove(sExcludeNodePath)
            End If
        Catch ex As Exception
        End Try
        Return ar
    End Function

    Public Sub RemoveParent(ByVal parentNode As TreeNode)
        Try
            Dim sPath As String = DirectCast(parentNode.Tag, ExpTreeLib.CShItem).Path
            AddedItems.Remove(sPath)
        Catch ex As Exception

        End Try

    End Sub

    'FUNCTION TO SEARCH and RECURSIVELY ADD CHECKED NODES IN ARRAY
    Private Sub GetNodeCheckedChildren(ByVal node As TreeNode, ByRef arChildren As ArrayList)
        Try
            Dim child As TreeNode
            For Each child In node.Nodes
                ' The search descends only through checked children. Checked nodes below an
                ' unchecked child are not collected.
                If child.Checked = True Then
                    Dim sPath As String = DirectCast(child.Tag, ExpTreeLib.CShItem).Path
                    arChildren.Add(sPath)
                    If Not IsNothing(child.Nodes) Then
                        'CALL FUNCTION RECURSIVELY TO FIND ANY CHECKED CHILD NODE
                        GetNodeCheckedChildren(child, arChildren)
                    End If
                End If
            Next child
        Catch ex As Exception
        End Try
    End Sub

    ' FUNCTION TO REMOVE CHILD NODES
    Private Sub RemoveSubNodes(ByVal arNodes As ArrayList)
        Try


            Dim o As Object
            For Each o In arNodes
                AddedItems.Remove(o)
            Next
        Catch ex As Exception

        End Try
    End Sub


    ' FUNCTION TO CHECK, ADD OR REMOVE PARENT NODES
    ' REMOVE CHECKED ITEMS MUST BE USED WITH IT
    Private Sub CheckRemoveNodesFromArray(ByVal node As TreeNode, ByRef ar As ArrayList)
        On Error Resume Next
        Dim ExpandedNodeChildsCount As Integer = node.Parent.Nodes.Count
        Dim ExpandedNodeChildsCounter As Integer = 0
        Dim sPath As String = ""
        Dim sParentPath As String = ""
        For Each Child As TreeNode In node.Parent.Nodes
            sPath = DirectCast(Child.Tag, ExpTreeLib.CShItem).Path
            If ar.Contains(sPath) = True Then
                ExpandedNodeChildsCounter = ExpandedNodeChildsCounter + 1
            End If
        Next

        ' If any sibling of node is missing from ar, the parent alone cannot represent the
        ' selection, so it is taken out.
        If ExpandedNodeChildsCounter <> ExpandedNodeChildsCount Then

            sParentPath = DirectCast(node.Parent.Tag, ExpTreeLib.CShItem).Path
            'REMOVE IT
            If ar.Contains(sParentPath) = True Then
                ar.Remove(sParentPath)
            End If
            Exit Sub
        End If

        ' If every sibling is in ar, they collapse into the single parent path.
        If ExpandedNodeChildsCounter = ExpandedNodeChildsCount Then
            'REMOVE CHILD NODES FIRST AND THEN ADD PARENT
            For Each Child As TreeNode In node.Parent.Nodes
                sPath = DirectCast(Child.Tag, ExpTreeLib.CShItem).Path
                If ar.Contains(sPath) = True Then
                    'REMOVE IT
                    ar.Remove(sPath)
                End If
            Next

            sParentPath = DirectCast(node.Parent.Tag, ExpTreeLib.CShItem).Path
            If Not ar.Contains(sParentPath) Then
                ar.Add(sParentPath)
            End If
            Exit Sub
        End If

    End Sub

End Module
