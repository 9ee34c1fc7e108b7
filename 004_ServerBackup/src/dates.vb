''' <summary>
''' A dialog that edits a list of schedule strings plus wake-up and retry settings for a task. The
''' caller sets lbTaskScheduledAt, WAKE_UP, Retry and RetryEvery before showing it. Load copies
''' these into the controls. The check-box and retry handlers then write the fields back as soon as
''' the controls change, so the properties follow the controls even if the dialog is cancelled.
''' btnAddDate_Click builds a schedule string from the radio buttons, pickers and repeat combos, and
''' IsAdded keeps duplicates out. On OK, the caller's list box is replaced with the text of
''' lvSchedules.
''' </summary>
Public Class dates
    Dim bWAKE_UP As Boolean = False
    Dim bRetry As Boolean = True
    ''' <summary>
    ''' Holds a number, a space and a unit, for example "30 Minutes". Load splits it in that shape,
    ''' and the two retry handlers rebuild it the same way.
    ''' </summary>
    Dim sRetryEvery As String = "30 Minutes"
    ''' <summary>
    ''' This list box belongs to the caller. Load reads it and OK overwrites it. When it is Nothing,
    ''' both steps are skipped.
    ''' </summary>
    Dim _lbTaskScheduledAt As ListBox

    Public Property lbTaskScheduledAt() As ListBox
        Get
            Return _lbTaskScheduledAt
        End Get
        Set(ByVal value As ListBox)
            _lbTaskScheduledAt = value
        End Set
    End Property

    Public Property WAKE_UP() As Boolean
        Get
            Return bWAKE_UP
        End Get
        Set(ByVal value As Boolean)
            bWAKE_UP = value
        End Set
    End Property

    Public Property Retry() As Boolean
        Get
            Return bRetry
        End Get
        Set(ByVal value As Boolean)
            bRetry = value
        End Set
    End Property

    Public Property RetryEvery() As String
        Get
            Return sRetryEvery
        End Get
        Set(ByVal value As String)
            sRetryEvery = value
        End Set
    End Property


    Private Sub dates_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FadeOut(Me)
    End Sub

    Private Sub dates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim myCulture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
        ' Both pickers use the current culture's short patterns. The text that btnAddDate_Click
        ' joins and converts to Date is therefore parsed under the same culture.
        DateTimePicker1.CustomFormat = myCulture.DateTimeFormat.ShortDatePattern
        dtRunTaskAt.CustomFormat = myCulture.DateTimeFormat.ShortTimePattern

        cbRepeatEvery.Items.Clear()
        ' "(none)" sits at index 0, and the interval values 1 to 60 follow it. Both the add
        ' handler and the one-time-only handlers test for this exact text.
        cbRepeatEvery.Items.Add("(none)")

        For i As Integer = 1 To 60
            cbRepeatEvery.Items.Add(i)
        Next

        ' Setting the check box raises chkWakeUp_CheckedChanged, which writes the same value back
        ' into bWAKE_UP.
        chkWakeUp.Checked = bWAKE_UP

        ' With no period radio checked, btnAddDate_Click takes the one-off path, which is the only
        ' path that rejects past dates.
        rbDaily.Checked = False
        rbWeekly.Checked = False
        lvWeekly.Enabled = False
        rbMonthly.Checked = False

        'add on load
        If Not IsNothing(_lbTaskScheduledAt) Then
            ' Each stored line becomes one ListViewItem whose Text is that line. OK copies the
            ' Text back, so the strings survive a round trip unchanged.
            For Each i As String In _lbTaskScheduledAt.Items
                lvSchedules.Items.Add(i)
            Next
        End If

        ' Selecting "(none)" here raises cbRepeatEvery_SelectedIndexChanged, which leaves
        ' one-time-only as it is; the radio is checked after this line.
        cbRepeatEvery.SelectedIndex = 0
        cbHoursMins.SelectedIndex = 0
        ' The value 1 converts to True. Once it is checked, rbRunOneTimeOnly_CheckedChanged leaves
        ' the repeat controls disabled.
        rbRunOneTimeOnly.Checked = 1

        chkRetryIfFailed.Checked = bRetry
        ' The field must hold a number, a space and a unit. With no space, sFields(1) is out of
        ' range. A non-numeric first part makes CDec throw. It is split before the unit box is
        ' set, because that box's change handler rewrites the field.
        Dim sFields() As String = Split(Trim(sRetryEvery), " ")
        ' Each selection change, and the Value assignment below, may raise a retry handler. Those
        ' handlers rebuild sRetryEvery from the controls, so the field ends as the parsed number
        ' plus the unit text of the chosen item.
        cbRetryIfFailedMinsHours.SelectedIndex = 0
        udRetryIfFailed.Value = CDec(sFields(0))
        ' Any unit other than exactly "Minutes" selects index 1. For example, "2 Hours" gives 2 in
        ' the up-down box and index 1 in the combo.
        If sFields(1) = "Minutes" Then
            cbRetryIfFailedMinsHours.SelectedIndex = 0
        Else
            cbRetryIfFailedMinsHours.SelectedIndex = 1
        End If

        FadeIn(Me)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'on close
        If Not IsNothing(_lbTaskScheduledAt) Then
            ' Clearing first makes the caller's list an exact copy of lvSchedules, so schedules
            ' removed in the dialog disappear there too.
            _lbTaskScheduledAt.Items.Clear()
            For Each i As ListViewItem In lvSchedules.Items
                _lbTaskScheduledAt.Items.Add(i.Text)
            Next
        End If

        ' Setting DialogResult makes ShowDialog return OK. Close then raises FormClosing, which
        ' calls FadeOut.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Like the other MouseDown handlers, this reacts only to the left button. It loads the pressed
    ''' image from the images folder under the application directory each time.
    ''' </summary>
    Private Sub OK_Button_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OK_Button.MouseDown
        If e.Button = MouseButtons.Left Then
            OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub OK_Button_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.MouseHover
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub OK_Button_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.MouseLeave
        OK_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        'nothing to do
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Cancel_Button_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cancel_Button.MouseDown
        If e.Button = MouseButtons.Left Then
            Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub Cancel_Button_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseHover
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub Cancel_Button_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.MouseLeave
        Cancel_Button.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' A one-off run takes no repeat interval, so the repeat combos and the reset button can be
    ''' used only when this radio is cleared.
    ''' </summary>
    Private Sub rbRunOneTimeOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRunOneTimeOnly.CheckedChanged
        If rbRunOneTimeOnly.Checked Then
            cbRepeatEvery.Enabled = False
            cbHoursMins.Enabled = False
            btnResetRepeat.Enabled = False
        Else
            cbRepeatEvery.Enabled = True
            cbHoursMins.Enabled = True
            btnResetRepeat.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A daily schedule uses only the time of day, so the date picker is switched off.
    ''' </summary>
    Private Sub rbDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDaily.CheckedChanged
        If rbDaily.Checked Then
            DateTimePicker1.Enabled = False
        Else
            DateTimePicker1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A weekly schedule takes its days from the checked items in lvWeekly instead of from the date
    ''' picker.
    ''' </summary>
    Private Sub rbWeekly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbWeekly.CheckedChanged
        If rbWeekly.Checked Then
            lvWeekly.Enabled = True
            DateTimePicker1.Enabled = False
        Else
            lvWeekly.Enabled = False
            DateTimePicker1.Enabled = True
        End If
    End Sub

    Private Sub btnAddDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDate.Click
        Dim sSchedule As String = ""
        Dim dDateTime As Date

        ' Only the one-off case combines and checks the date. Daily, weekly and monthly schedules
        ' skip the past-date test.
        If rbDaily.Checked = False And rbWeekly.Checked = False And rbMonthly.Checked = False Then

            ' The picker texts are joined, for example "<short date> <short time>", and converted
            ' to Date implicitly under the current culture.
            dDateTime = DateTimePicker1.Text & " " & dtRunTaskAt.Text

            ' A negative minute difference means the chosen moment is earlier than now. The
            ' message is shown and nothing is added.
            If DateDiff(DateInterval.Minute, Now, dDateTime) < 0 Then
                MsgBox("Selected date is shorter than current system date time!" & vbCrLf & _
                    "Date must be equal or largest than current date time.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ServerBackup")
                Exit Sub
            End If

        End If

        ' The branches are tested in order, so one-time-only wins over any checked period radio.
        ' If nothing is checked, the final Else builds a plain "Run on ..." entry.
        If rbRunOneTimeOnly.Checked Then
            sSchedule = "Run one time only on " & DateTimePicker1.Text & " at " & dtRunTaskAt.Text
            If Not IsAdded(sSchedule) Then lvSchedules.Items.Add(sSchedule)
        ElseIf rbDaily.Checked Then
            sSchedule = "Run Daily at " & dtRunTaskAt.Text
            ' With interval 2 and unit Minutes, this gives "Run Daily at <time> repeat every 2
            ' Minutes".
            If cbRepeatEvery.Text <> "(none)" Then
                sSchedule = sSchedule & " repeat every " & cbRepeatEvery.Text
                If cbHoursMins.Text <> "" Then
                    sSchedule = sSchedule & " " & cbHoursMins.Text
                Else
                    ' A blank unit defaults to Hours, both in the combo and in the string, so the
                    ' stored text always names a unit.
                    cbHoursMins.Text = "Hours"
                    sSchedule = sSchedule & " Hours"
                End If
            End If
            If Not IsAdded(sSchedule) Then lvSchedules.Items.Add(sSchedule)
        ElseIf rbWeekly.Checked Then
            ' The time text is converted to Date and concatenated. The string therefore uses
            ' Date's default string form rather than the picker's own text.
            sSchedule = "Run Weekly at " & CDate(dtRunTaskAt.Text)

            Dim sWeekDays As String = ""
            ' Checked day names are joined with a trailing space each, for example "Monday
            ' Wednesday ".
            For Each itm As ListViewItem In lvWeekly.Items
                If itm.Checked Then
                    sWeekDays = sWeekDays & itm.Text & " "
                End If
            Next

            If sWeekDays.EndsWith(",") Then sWeekDays = sWeekDays.Substring(0, sWeekDays.Length - 1)
            ' When no day is checked, nothing is added and focus moves to the day list.
            If Trim(sWeekDays) = "" Then
                MsgBox("Select days for the task to run weekly.", MsgBoxStyle.OkOnly, "ServerBackup")
                lvWeekly.Focus()
                Exit Sub
            Else
                sSchedule = sSchedule & " on " & sWeekDays
                If cbRepeatEvery.Text <> "(none)" Then
                    sSchedule = sSchedule & "repeat every " & cbRepeatEvery.Text
                    If cbHoursMins.Text <> "" Then
                        sSchedule = sSchedule & " " & cbHoursMins.Text
                    Else
                        cbHoursMins.Text = "Hours"
                        sSchedule = sSchedule & " Hours"
                    End If
                End If
                If Not IsAdded(sSchedule) Then lvSchedules.Items.Add(sSchedule)
            End If
        ElseIf rbMonthly.Checked Then
            Dim sDate As String = ""
            If IsNumeric(DateTimePicker1.Text) Then
                Dim myCulture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
                Dim dateSeparator As String = myCulture.DateTimeFormat.DateSeparator

                Dim dToday As New Date(Now.Year, Now.Month, Now.Day)
                sDate = dToday.ToString(DateTimePicker1.CustomFormat)
            Else
                sDate = DateTimePicker1.Text
            End If
            ' While monthly is checked, the picker uses the "dd" format, so its Text is a day
            ' number, as in "Run Monthly on 15 at <time>".
            sSchedule = "Run Monthly on " & DateTimePicker1.Text & " at " & CDate(dtRunTaskAt.Text)
            If cbRepeatEvery.Text <> "(none)" Then
                sSchedule = sSchedule & " repeat every " & cbRepeatEvery.Text
                If cbHoursMins.Text <> "" Then
                    sSchedule = sSchedule & " " & cbHoursMins.Text
                Else
                    cbHoursMins.Text = "Hours"
                    sSchedule = sSchedule & " Hours"
                End If
            End If
            If Not IsAdded(sSchedule) Then lvSchedules.Items.Add(sSchedule)
        Else
            ' The date and time texts are combined, converted with CDate, and written in Date's
            ' string form.
            sSchedule = "Run on " & CDate(DateTimePicker1.Text & " " & dtRunTaskAt.Text)
            If cbRepeatEvery.Text <> "(none)" Then
                sSchedule = sSchedule & " repeat every " & cbRepeatEvery.Text
                If cbHoursMins.Text <> "" Then
                    sSchedule = sSchedule & " " & cbHoursMins.Text
                Else
                    cbHoursMins.Text = "Hours"
                    sSchedule = sSchedule & " Hours"
                End If
            End If
            If Not IsAdded(sSchedule) Then lvSchedules.Items.Add(sSchedule)
        End If
    End Sub

    Private Sub btnAddDate_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddDate.MouseDown
        If e.Button = MouseButtons.Left Then
            btnAddDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnAddDate_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDate.MouseHover
        btnAddDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnAddDate_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDate.MouseLeave
        btnAddDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Removes the selected schedules from the dialog's own list only. The caller sees the change
    ''' only after OK.
    ''' </summary>
    Private Sub btnRemoveDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveDate.Click
        For Each i As ListViewItem In lvSchedules.Items
            If i.Selected Then
                i.Remove()
            End If
        Next
    End Sub

    Private Sub btnRemoveDate_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRemoveDate.MouseDown
        If e.Button = MouseButtons.Left Then
            btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    ''' <summary>
    ''' Releasing the mouse restores the normal background image.
    ''' </summary>
    Private Sub btnRemoveDate_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRemoveDate.MouseUp
        btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnRemoveDate_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveDate.MouseHover
        btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnRemoveDate_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveDate.MouseLeave
        btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Scans lvSchedules in order and returns True at the first item whose Text equals the
    ''' candidate string. It returns False for an empty list.
    ''' </summary>
    Private Function IsAdded(ByVal sSchedule As String) As Boolean
        For Each it As ListViewItem In lvSchedules.Items
            If it.Text = sSchedule Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Keeps the WAKE_UP property in step with the check box while the dialog is open.
    ''' </summary>
    Private Sub chkWakeUp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWakeUp.CheckedChanged
        bWAKE_UP = chkWakeUp.Checked
    End Sub

    ''' <summary>
    ''' Any repeat value clears one-time-only; an empty selection and "(none)" leave it.
    ''' </summary>
    Private Sub cbRepeatEvery_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRepeatEvery.SelectedIndexChanged
        If cbRepeatEvery.Text <> "" And cbRepeatEvery.Text <> "(none)" Then
            If rbRunOneTimeOnly.Checked Then
                ' The value 0 converts to False. Unchecking raises
                ' rbRunOneTimeOnly_CheckedChanged, which enables the repeat controls for the
                ' chosen interval.
                rbRunOneTimeOnly.Checked = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking one-time-only resets both repeat combos to "(none)". A leftover interval is then
    ''' not appended if another mode is picked again.
    ''' </summary>
    Private Sub rbRunOneTimeOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRunOneTimeOnly.Click
        If cbRepeatEvery.Text <> "(none)" Then
            cbRepeatEvery.Text = "(none)"
            cbHoursMins.Text = "(none)"
        End If
    End Sub

    ''' <summary>
    ''' Does the same reset as the one-time-only click but leaves the radio buttons as they are.
    ''' </summary>
    Private Sub btnResetRepeat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetRepeat.Click
        cbRepeatEvery.Text = "(none)"
        cbHoursMins.Text = "(none)"
    End Sub

    Private Sub btnResetRepeat_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnResetRepeat.MouseUp
        btnResetRepeat.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnResetRepeat_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetRepeat.MouseHover
        btnResetRepeat.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnResetRepeat_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetRepeat.MouseLeave
        btnResetRepeat.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub rbMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMonthly.CheckedChanged
        If rbMonthly.Checked Then
            ' Monthly entries name a day of the month, so the picker shows only the day. Leaving
            ' monthly restores the culture's short date pattern, as Load sets it.
            DateTimePicker1.CustomFormat = "dd"
        Else
            Dim myCulture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
            DateTimePicker1.CustomFormat = myCulture.DateTimeFormat.ShortDatePattern
        End If
    End Sub

    Private Sub chkRetryIfFailed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRetryIfFailed.CheckedChanged
        ' Keeps the Retry property in step with the check box.
        bRetry = chkRetryIfFailed.Checked
    End Sub

    ''' <summary>
    ''' Rebuilds the field from the current number and unit, for example 45 and "Minutes" give "45
    ''' Minutes". If this throws, the previous value is kept.
    ''' </summary>
    Private Sub udRetryIfFailed_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udRetryIfFailed.ValueChanged
        Try
            sRetryEvery = udRetryIfFailed.Value & " " & cbRetryIfFailedMinsHours.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the up-down handler, so a change to either control leaves sRetryEvery in the
    ''' "&lt;number&gt; &lt;unit&gt;" shape that Load expects to split.
    ''' </summary>
    Private Sub cbRetryIfFailedMinsHours_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRetryIfFailedMinsHours.SelectedIndexChanged
        Try
            sRetryEvery = udRetryIfFailed.Value & " " & cbRetryIfFailedMinsHours.Text
        Catch ex As Exception

        End Try
    End Sub

End Class
