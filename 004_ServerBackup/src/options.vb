' Options dialog that copies global settings into its controls on load and writes them back
' through WriteSettings only when OK is pressed; Cancel closes without saving. On load it also
' lists the language folders under Lang beside the executable and applies the current language to
' the form. The chosen language is held in sCurrentLangCode and committed only on OK, while
' bFirstOpen keeps the selection made during Load from counting as a user choice. The startup
' checkbox differs from the other settings: every change updates the current user's Run registry
' value at once.
Option Explicit On
Imports System.IO
Imports Microsoft.Win32
Public Class options
    ''' <summary>
    ''' Staged language code, seeded from the global when the form is created and copied back to
    ''' SelectedLangCode only in OK_Button_Click.
    ''' </summary>
    Private sCurrentLangCode As String = SelectedLangCode
    ''' <summary>
    ''' Stays True until the end of options_Load so that cbLang_SelectedIndexChanged ignores the
    ''' selection made there.
    ''' </summary>
    Private bFirstOpen As Boolean = True

    Private Sub options_Load(sender As Object, e As EventArgs) Handles Me.Load
        FadeIn(Me)
        Dim sLangCode As String = "en"
        ' Setting Checked fires chkRunAppAtSystemStartup_CheckedChanged whenever the value differs
        ' from the current state, so this line can write to the registry.
        chkRunAppAtSystemStartup.Checked = RUN_APP_AT_SYSTEM_STARTUP
        ' A log path whose folder cannot be created is blanked before it is shown; an empty path
        ' passes unchanged.
        If CreateValidDir(RestoreLogPath) = False Then
            RestoreLogPath = ""
        End If
        txtRestoreLogPath.Text = RestoreLogPath
        nudRecentLists.Value = RecentListsMax
        nudRecentTaks.Value = RecentTasksMax
        chkSendErrorReport.Checked = SendErrorReport
        chkWarnBeforeSendingError.Checked = WarnBeforeSendingError
        chkSendError2Email.Checked = SendError2Email
        txtSendError2Email.Text = SendError2EmailAddresses
        ' The languages are the folders under Lang beside the exe, each with its <Form>.lng files.
        Dim sLangPath As String = Application.StartupPath & "\Lang"
        cbLang.Items.Clear()
        If Directory.Exists(sLangPath) Then
            For Each sLangDir As String In Directory.GetDirectories(sLangPath)
                cbLang.Items.Add(Path.GetFileName(sLangDir))
            Next
        End If
        ' This assignment raises SelectedIndexChanged while bFirstOpen is still True, so
        ' sCurrentLangCode keeps its seeded value; a code with no matching folder leaves nothing
        ' selected.
        cbLang.SelectedItem = SelectedLangCode
        ' The language group is hidden when no language folders exist.
        GroupBox3.Visible = cbLang.Items.Count > 0
        Dim objLang As New LangSelector.LangSelect(SelectedLangCode, sLangPath, Me)
        objLang.ApplyFormLang()
        bFirstOpen = False
    End Sub
    ''' <summary>
    ''' Returns True for an empty path or an existing folder, creates a missing folder, and returns
    ''' False only if creation throws.
    ''' </summary>
    Private Function CreateValidDir(sDir As String) As Boolean
        Try
            If sDir <> "" AndAlso Directory.Exists(sDir) = False Then
                Directory.CreateDirectory(sDir)
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Private Sub options_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FadeOut(Me)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Try
            RUN_APP_AT_SYSTEM_STARTUP = chkRunAppAtSystemStartup.Checked
            RestoreLogPath = Trim(txtRestoreLogPath.Text)
            ' Convert.ToInt32 on the Decimal rounds to the nearest even integer, so 2.5 becomes 2.
            RecentListsMax = Convert.ToInt32(nudRecentLists.Value)
            RecentTasksMax = Convert.ToInt32(nudRecentTaks.Value)
            SendErrorReport = chkSendErrorReport.Checked
            WarnBeforeSendingError = chkWarnBeforeSendingError.Checked
            SendError2Email = chkSendError2Email.Checked
            SendError2EmailAddresses = ""
            ' The language picked in the combo box takes effect only here.
            SelectedLangCode = sCurrentLangCode
            WriteSettings()
            ' DialogResult is set before Close so the caller sees OK.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Each mouse event reloads one of three bitmaps from the images folder beside the application:
    ''' pressed, hover or normal.
    ''' </summary>
    Private Sub OK_Button_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles OK_Button.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub OK_Button_MouseHover(sender As Object, e As EventArgs) Handles OK_Button.MouseHover
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub OK_Button_MouseLeave(sender As Object, e As EventArgs) Handles OK_Button.MouseLeave
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub Cancel_Button_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Cancel_Button.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub Cancel_Button_MouseHover(sender As Object, e As EventArgs) Handles Cancel_Button.MouseHover
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub Cancel_Button_MouseLeave(sender As Object, e As EventArgs) Handles Cancel_Button.MouseLeave
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnBrowseFolder_Click(sender As Object, e As System.EventArgs) Handles btnBrowseFolder.Click
        FolderBrowserDialog1.Description = "Select path to save restore log files."
        If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' An empty selection leaves the text box unchanged.
            Dim tmp As String = Trim(FolderBrowserDialog1.SelectedPath)
            If tmp <> "" Then
                ' When IsSet2Save2CDRomDrive returns True for the chosen folder, the field is
                ' cleared rather than filled.
                If IsSet2Save2CDRomDrive(tmp) Then
                    txtRestoreLogPath.Text = ""
                Else
                    txtRestoreLogPath.Text = tmp
                End If
            End If
        End If
    End Sub
    Private Sub btnBrowseFolder_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnBrowseFolder.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnBrowseFolder.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub
    Private Sub btnBrowseFolder_MouseHover(sender As Object, e As System.EventArgs) Handles btnBrowseFolder.MouseHover
        btnBrowseFolder.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub
    Private Sub btnBrowseFolder_MouseLeave(sender As Object, e As System.EventArgs) Handles btnBrowseFolder.MouseLeave
        btnBrowseFolder.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub chkRunAppAtSystemStartup_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkRunAppAtSystemStartup.CheckedChanged
        ' The global is updated immediately, not on OK, so Cancel does not undo this setting or
        ' the registry write below.
        RUN_APP_AT_SYSTEM_STARTUP = chkRunAppAtSystemStartup.Checked
        Dim sAppPath As String = Application.StartupPath & "\" & My.Application.Info.AssemblyName & ".exe"
        ' CreateSubKey makes sure the Run key exists; a missing value comes back as Nothing, which
        ' Trim below turns into an empty string.
        Dim sStartupString As String = CStr(My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue(REG_ASSEMBLY_NAME))
        ' The search text includes the surrounding double quotes, so only the quoted argument
        ' counts below.
        Dim sStartupItems As String = """-runstartupitems"""
        Dim sSplittedStartupString() As String = Nothing
        If InStr(sStartupString, "-runstartupitems") > 0 Then
            sSplittedStartupString = Split(sStartupString, "-runstartupitems")
            If sSplittedStartupString.Length > 2 Then
            End If
        End If
        If RUN_APP_AT_SYSTEM_STARTUP Then
            sStartupString = Trim(sStartupString)
            ' An entry is written only when none exists, so an existing command line, with or
            ' without arguments, is kept.
            If sStartupString = "" Then
                sStartupString = sAppPath
                My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).SetValue(REG_ASSEMBLY_NAME, sStartupString, Microsoft.Win32.RegistryValueKind.String)
            End If
        Else
            sStartupString = Trim(sStartupString)
            If sStartupString = "" Then
                Exit Sub
            End If
            ' Unchecking leaves an entry containing the quoted "-runstartupitems" argument as it
            ' is; for example, a value of the bare exe path is replaced with an empty string.
            If InStr(sStartupString, sStartupItems) <= 0 Then
                sStartupString = ""
                ' The value is overwritten with an empty string rather than deleted.
                My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).SetValue(REG_ASSEMBLY_NAME, sStartupString, Microsoft.Win32.RegistryValueKind.String)
            End If
        End If
    End Sub

    Private Sub cbLang_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbLang.SelectedIndexChanged
        Dim sSelectedLang As String = ""

        ' Changes raised while the form is loading are ignored.
        If bFirstOpen Then Exit Sub

        sSelectedLang = cbLang.Text
        sCurrentLangCode = sSelectedLang
    End Sub
End Class
