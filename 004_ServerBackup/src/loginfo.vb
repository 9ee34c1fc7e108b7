Option Strict On
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Drawing.Image

Public Class loginfo

    Private sSelectedFile As String = "" 'Path of selected log file to be openned

    'Propperty that receive selected log file to be openned
    Property SelectedFile() As String
        Get
            Return sSelectedFile
        End Get

        Set(value As String)
            sSelectedFile = value
        End Set
    End Property

    ''' <summary>
    ''' Form "LogInfo" load event - Called when form load to initialize form
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub loginfo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Text = GetPathLastDirectoryName(sSelectedFile) 'Form caption text will contain file name of selected log file
        ' If SelectedFile was never set, nothing is loaded.
        OpenLogFile(sSelectedFile) 'Try to open log file show its content on listview 
        FadeIn(Me) 'Form fade in effect
    End Sub

    ''' <summary>
    ''' Form "LogInfo" FormClosing event - Called when form is closed
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub loginfo_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The size is stored on every close, whatever the reason for closing.
        LOG_INFO_WIDTH = Me.Width 'Save current form width
        LOG_INFO_HEIGHT = Me.Height 'Save current form height

        RemoveFormFromContextMenu(Me) 'Remove current form from system tray

        FadeOut(Me) 'Fade-out form effect
    End Sub

    ''' <summary>
    ''' Form "LogInfo" resize event - called when form is resized or maximized or minimized
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub loginfo_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ' A minimized window is hidden instead of left on the taskbar, and a balloon message
        ' reports that it is in the tray.
        If (Me.WindowState = FormWindowState.Minimized) Then 'If form is minimized
            Me.Hide() 'Hide form
            Dim bt As String = Me.Text & " is running in tray icon."
            SetNotifyInfo(bt, bt)
        Else 'if form is restored or maximized
            ' This keeps a minimum size of 600 x 300. Setting Width or Height raises Resize again,
            ' but that second pass already meets the minimum, so it does not repeat.
            If Me.Width < 600 Then Me.Width = 600
            If Me.Height < 300 Then Me.Height = 300
        End If
    End Sub

    ''' <summary>
    ''' Button "btnOpenLog" click event - Called when user click on Open button to open log file
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnOpenLog_Click(sender As Object, e As System.EventArgs) Handles btnOpenLog.Click
        Try
            ' This clears the designer default "OpenFileDialog1" so the dialog opens with an empty
            ' name box.
            OpenFileDialog1.FileName = "" 'Clear file name
            OpenFileDialog1.Filter = "Log files (*.log)|*.log|All files (*.*)|*.*" 'Filter of file types
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then 'Show file open dialog
                ' The path changes only when the user confirms, so a cancel keeps the current file
                ' and the export default name.
                sSelectedFile = OpenFileDialog1.FileName 'User select new file...
                OpenLogFile(sSelectedFile) 'Trying to load it and show on listview
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' button "OpenLog" MouseDown event -  Called when user press left mouse button while position mouse pointer on button btnOpenLog
    ''' We change button image in this case 
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnOpenLog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpenLog.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then 'If user press left mouse button
            ' The bitmap is read from disk on every press from the images folder under the
            ' application directory. It must exist there, because this handler has no Try.
            btnOpenLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp") 'Change button image
        End If
    End Sub

    ''' <summary>
    ''' button "btnOpenLog" MouseHover event - Called when mouse pointer hover on "btnOpenLog" button
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnOpenLog_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenLog.MouseHover
        ' This reloads from disk on each hover, the same way as MouseDown.
        btnOpenLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp") 'Change button image
    End Sub

    ''' <summary>
    ''' button "btnOpenLog" MouseLeave event - Called when mouse leaves button "btnOpenLog"
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnOpenLog_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenLog.MouseLeave
        btnOpenLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp") 'Change button image
    End Sub


    ''' <summary>
    ''' Sub for open log file(sFile) and show its content into "Listview"
    ''' </summary>
    ''' <param name="sFile">Path+Name of log file</param>
    ''' <remarks></remarks>
    Private Sub OpenLogFile(ByRef sFile As String)
        Try
            ' The header and list are reset before the file is opened, so a failed open leaves an
            ' empty list under the new path.
            ListView1.Columns(0).Text = sFile 'Change column header text with file path and name of opened log file
            ListView1.Items.Clear() 'Remove all existing records from listview

            ' An empty or unset path makes this throw. The Catch then leaves the list empty.
            Dim sr As New StreamReader(sFile) 'Trying to open log file

            ' The test comes after the first read, so one item is always added before EndOfStream
            ' is checked.
            Do
                Dim sLine As String = sr.ReadLine() 'Read line from log file...
                ListView1.Items.Add(sLine) 'Show records on listview
            Loop Until sr.EndOfStream 'Until we reach end of file
            sr.Close() 'Close log file
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Button "btnExport" click event - called when user want export log file on some text based file
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnExport_Click(sender As Object, e As System.EventArgs) Handles btnExport.Click
        Try
            SaveFileDialog1.Title = "Export" 'Save file dialog title

            ' This is empty when no file has been selected.
            SaveFileDialog1.FileName = Path.GetFileName(sSelectedFile) 'Default file name

            'Save file filter
            SaveFileDialog1.Filter = "Log files (*.log)|*.log|Txt files (*.txt)|*.txt|Rtf files (*.rtf)|*.rtf|Doc files (*.doc)|*.doc|Xls files (*.xls)|*.xls"
            
            SaveFileDialog1.FilterIndex = 1
            ' The dialog adds no extension of its own; the Select Case below is the only place one
            ' is added.
            SaveFileDialog1.AddExtension = False

            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then 'If user select file to be saved
                ' The typed extension is dropped and replaced by the one for the chosen filter, so
                ' "C:\logs\app.txt" saved with filter 1 becomes "C:\logs\app.log".
                Dim sExportFile As String = Path.GetDirectoryName(SaveFileDialog1.FileName) & "\" & Path.GetFileNameWithoutExtension(SaveFileDialog1.FileName) 'Get file name path
                'Get extension by user filter selection
                Select Case SaveFileDialog1.FilterIndex
                    Case 1
                        sExportFile = sExportFile & ".log"
                    Case 2
                        sExportFile = sExportFile & ".txt"
                    Case 3
                        sExportFile = sExportFile & ".rtf"
                    Case 4
                        sExportFile = sExportFile & ".doc"
                    Case 5
                        sExportFile = sExportFile & ".xls"
                    ' FilterIndex is 1 to 5 for the five filters, so this branch should not be
                    ' reached; if it were, the file would be saved with no extension.
                    Case Else

                End Select

                SaveLogFile(sExportFile) 'Trying to save log file

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sub for Saving current sSelected log file to new file with name(sFile)
    ''' </summary>
    ''' <param name="sFile">Path and name of new file if which we save current log file</param>
    ''' <remarks></remarks>
    Private Sub SaveLogFile(ByVal sFile As String)
        Try
            ' False overwrites an existing file rather than appending. The output is always plain
            ' UTF-8 text lines, whatever extension was picked, including .rtf, .doc and .xls.
            Dim sr As New StreamWriter(sFile, False, Encoding.UTF8) 'Trying to open new file
            For Each Item As ListViewItem In Me.ListView1.Items
                ' Leading and trailing blanks are trimmed, so exported lines can differ from the
                ' source. Because LabelEdit is on, any text the user edited in the list is what
                ' gets written.
                Dim sLine As String = Trim(Item.Text) 'Get item from listview
                sr.WriteLine(sLine) 'Write item to the file
            Next
            sr.Close() 'And Close file
            sr = Nothing 'Release memmory
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ServerBackup")
        End Try
    End Sub

    ''' <summary>
    ''' button "btnExport" MouseDown event -  Called when user press left mouse button while position mouse pointer on button "btnExport"
    ''' We change button image in this case 
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnExport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnExport.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then 'If user press left mouse button
            btnExport.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp") 'Change button image
        End If
    End Sub

    ''' <summary>
    ''' button "btnExport" MouseHover event - Called when mouse pointer hover on "btnExport" button
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnExport_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.MouseHover
        btnExport.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")  'Change button image
    End Sub

    ''' <summary>
    ''' button "btnExport" MouseLeave event - Called when mouse leaves button "btnExport"
    ''' </summary>
    ''' <param name="sender">Sender of source event</param>
    ''' <param name="e">Event Arguments</param>
    ''' <remarks></remarks>
    Private Sub btnExport_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.MouseLeave
        btnExport.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")  'Change button image
    End Sub

End Class
