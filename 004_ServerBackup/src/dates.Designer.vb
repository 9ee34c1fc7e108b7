<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dates
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Sunday")
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Monday")
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Tuesday")
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wednesday")
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Thursday")
        Dim ListViewItem13 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Friday")
        Dim ListViewItem14 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Saturday")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dates))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.grbDates = New System.Windows.Forms.GroupBox
        Me.cbRetryIfFailedMinsHours = New System.Windows.Forms.ComboBox
        Me.udRetryIfFailed = New System.Windows.Forms.NumericUpDown
        Me.chkRetryIfFailed = New System.Windows.Forms.CheckBox
        Me.lbAt = New System.Windows.Forms.Label
        Me.rbRunOneTimeOnly = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkWakeUp = New System.Windows.Forms.CheckBox
        Me.lvWeekly = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.rbMonthly = New System.Windows.Forms.RadioButton
        Me.rbWeekly = New System.Windows.Forms.RadioButton
        Me.rbDaily = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.dtRunTaskAt = New System.Windows.Forms.DateTimePicker
        Me.btnResetRepeat = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbHoursMins = New System.Windows.Forms.ComboBox
        Me.cbRepeatEvery = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnAddDate = New System.Windows.Forms.Button
        Me.btnRemoveDate = New System.Windows.Forms.Button
        Me.lvSchedules = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grbDates.SuspendLayout()
        CType(Me.udRetryIfFailed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(667, 392)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackgroundImage = My.Resources.Resources.btnback
        Me.OK_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.ForeColor = System.Drawing.Color.LightGray
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 14
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.BackgroundImage = My.Resources.Resources.btnback
        Me.Cancel_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.ForeColor = System.Drawing.Color.LightGray
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 15
        Me.Cancel_Button.Text = "Cancel"
        '
        'grbDates
        '
        Me.grbDates.BackColor = System.Drawing.Color.Transparent
        Me.grbDates.Controls.Add(Me.cbRetryIfFailedMinsHours)
        Me.grbDates.Controls.Add(Me.udRetryIfFailed)
        Me.grbDates.Controls.Add(Me.chkRetryIfFailed)
        Me.grbDates.Controls.Add(Me.lbAt)
        Me.grbDates.Controls.Add(Me.rbRunOneTimeOnly)
        Me.grbDates.Controls.Add(Me.Label1)
        Me.grbDates.Controls.Add(Me.chkWakeUp)
        Me.grbDates.Controls.Add(Me.lvWeekly)
        Me.grbDates.Controls.Add(Me.DateTimePicker1)
        Me.grbDates.Controls.Add(Me.rbMonthly)
        Me.grbDates.Controls.Add(Me.rbWeekly)
        Me.grbDates.Controls.Add(Me.rbDaily)
        Me.grbDates.Controls.Add(Me.Label3)
        Me.grbDates.Controls.Add(Me.dtRunTaskAt)
        Me.grbDates.ForeColor = System.Drawing.Color.LightGray
        Me.grbDates.Location = New System.Drawing.Point(17, 10)
        Me.grbDates.Margin = New System.Windows.Forms.Padding(2)
        Me.grbDates.Name = "grbDates"
        Me.grbDates.Padding = New System.Windows.Forms.Padding(2)
        Me.grbDates.Size = New System.Drawing.Size(328, 406)
        Me.grbDates.TabIndex = 47
        Me.grbDates.TabStop = False
        Me.grbDates.Text = "Setup"
        '
        'cbRetryIfFailedMinsHours
        '
        Me.cbRetryIfFailedMinsHours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRetryIfFailedMinsHours.FormattingEnabled = True
        Me.cbRetryIfFailedMinsHours.Items.AddRange(New Object() {"Minutes", "Hours"})
        Me.cbRetryIfFailedMinsHours.Location = New System.Drawing.Point(224, 316)
        Me.cbRetryIfFailedMinsHours.Name = "cbRetryIfFailedMinsHours"
        Me.cbRetryIfFailedMinsHours.Size = New System.Drawing.Size(78, 21)
        Me.cbRetryIfFailedMinsHours.TabIndex = 9
        '
        'udRetryIfFailed
        '
        Me.udRetryIfFailed.Location = New System.Drawing.Point(171, 317)
        Me.udRetryIfFailed.Name = "udRetryIfFailed"
        Me.udRetryIfFailed.Size = New System.Drawing.Size(47, 20)
        Me.udRetryIfFailed.TabIndex = 8
        Me.udRetryIfFailed.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'chkRetryIfFailed
        '
        Me.chkRetryIfFailed.AutoSize = True
        Me.chkRetryIfFailed.BackColor = System.Drawing.Color.Transparent
        Me.chkRetryIfFailed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkRetryIfFailed.ForeColor = System.Drawing.Color.LightGray
        Me.chkRetryIfFailed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkRetryIfFailed.Location = New System.Drawing.Point(24, 317)
        Me.chkRetryIfFailed.Name = "chkRetryIfFailed"
        Me.chkRetryIfFailed.Size = New System.Drawing.Size(141, 17)
        Me.chkRetryIfFailed.TabIndex = 7
        Me.chkRetryIfFailed.Text = "If task failed retry every :"
        Me.chkRetryIfFailed.UseVisualStyleBackColor = False
        '
        'lbAt
        '
        Me.lbAt.AutoSize = True
        Me.lbAt.ForeColor = System.Drawing.Color.LightGray
        Me.lbAt.Location = New System.Drawing.Point(191, 29)
        Me.lbAt.Name = "lbAt"
        Me.lbAt.Size = New System.Drawing.Size(22, 13)
        Me.lbAt.TabIndex = 65
        Me.lbAt.Text = "at :"
        '
        'rbRunOneTimeOnly
        '
        Me.rbRunOneTimeOnly.AutoSize = True
        Me.rbRunOneTimeOnly.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRunOneTimeOnly.ForeColor = System.Drawing.Color.LightGray
        Me.rbRunOneTimeOnly.Location = New System.Drawing.Point(24, 55)
        Me.rbRunOneTimeOnly.Name = "rbRunOneTimeOnly"
        Me.rbRunOneTimeOnly.Size = New System.Drawing.Size(89, 17)
        Me.rbRunOneTimeOnly.TabIndex = 2
        Me.rbRunOneTimeOnly.TabStop = True
        Me.rbRunOneTimeOnly.Text = "One time only"
        Me.rbRunOneTimeOnly.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.LightGray
        Me.Label1.Location = New System.Drawing.Point(46, 376)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 13)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "to run next scheduled time"
        '
        'chkWakeUp
        '
        Me.chkWakeUp.AutoSize = True
        Me.chkWakeUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkWakeUp.ForeColor = System.Drawing.Color.LightGray
        Me.chkWakeUp.Location = New System.Drawing.Point(24, 358)
        Me.chkWakeUp.Name = "chkWakeUp"
        Me.chkWakeUp.Size = New System.Drawing.Size(268, 17)
        Me.chkWakeUp.TabIndex = 10
        Me.chkWakeUp.Text = "Wake up computer from Suspend/Hibernate mode "
        Me.chkWakeUp.UseVisualStyleBackColor = True
        '
        'lvWeekly
        '
        Me.lvWeekly.CheckBoxes = True
        Me.lvWeekly.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        ListViewItem8.StateImageIndex = 0
        ListViewItem9.StateImageIndex = 0
        ListViewItem10.StateImageIndex = 0
        ListViewItem11.StateImageIndex = 0
        ListViewItem12.StateImageIndex = 0
        ListViewItem13.StateImageIndex = 0
        ListViewItem14.StateImageIndex = 0
        Me.lvWeekly.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11, ListViewItem12, ListViewItem13, ListViewItem14})
        Me.lvWeekly.Location = New System.Drawing.Point(99, 102)
        Me.lvWeekly.Margin = New System.Windows.Forms.Padding(2)
        Me.lvWeekly.Name = "lvWeekly"
        Me.lvWeekly.Size = New System.Drawing.Size(196, 129)
        Me.lvWeekly.TabIndex = 5
        Me.lvWeekly.UseCompatibleStateImageBehavior = False
        Me.lvWeekly.View = System.Windows.Forms.View.List
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 160
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = "d/M/yyyy"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(99, 25)
        Me.DateTimePicker1.Margin = New System.Windows.Forms.Padding(2)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(90, 20)
        Me.DateTimePicker1.TabIndex = 0
        '
        'rbMonthly
        '
        Me.rbMonthly.AutoSize = True
        Me.rbMonthly.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbMonthly.ForeColor = System.Drawing.Color.LightGray
        Me.rbMonthly.Location = New System.Drawing.Point(24, 250)
        Me.rbMonthly.Margin = New System.Windows.Forms.Padding(2)
        Me.rbMonthly.Name = "rbMonthly"
        Me.rbMonthly.Size = New System.Drawing.Size(62, 17)
        Me.rbMonthly.TabIndex = 6
        Me.rbMonthly.TabStop = True
        Me.rbMonthly.Text = "Monthly"
        Me.rbMonthly.UseVisualStyleBackColor = True
        '
        'rbWeekly
        '
        Me.rbWeekly.AutoSize = True
        Me.rbWeekly.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbWeekly.ForeColor = System.Drawing.Color.LightGray
        Me.rbWeekly.Location = New System.Drawing.Point(24, 102)
        Me.rbWeekly.Margin = New System.Windows.Forms.Padding(2)
        Me.rbWeekly.Name = "rbWeekly"
        Me.rbWeekly.Size = New System.Drawing.Size(61, 17)
        Me.rbWeekly.TabIndex = 4
        Me.rbWeekly.TabStop = True
        Me.rbWeekly.Text = "Weekly"
        Me.rbWeekly.UseVisualStyleBackColor = True
        '
        'rbDaily
        '
        Me.rbDaily.AutoSize = True
        Me.rbDaily.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbDaily.ForeColor = System.Drawing.Color.LightGray
        Me.rbDaily.Location = New System.Drawing.Point(24, 79)
        Me.rbDaily.Margin = New System.Windows.Forms.Padding(2)
        Me.rbDaily.Name = "rbDaily"
        Me.rbDaily.Size = New System.Drawing.Size(48, 17)
        Me.rbDaily.TabIndex = 3
        Me.rbDaily.TabStop = True
        Me.rbDaily.Text = "Daily"
        Me.rbDaily.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.LightGray
        Me.Label3.Location = New System.Drawing.Point(21, 29)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Run on :"
        '
        'dtRunTaskAt
        '
        Me.dtRunTaskAt.CustomFormat = "hh:mm tt"
        Me.dtRunTaskAt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtRunTaskAt.Location = New System.Drawing.Point(219, 25)
        Me.dtRunTaskAt.Margin = New System.Windows.Forms.Padding(2)
        Me.dtRunTaskAt.Name = "dtRunTaskAt"
        Me.dtRunTaskAt.ShowUpDown = True
        Me.dtRunTaskAt.Size = New System.Drawing.Size(75, 20)
        Me.dtRunTaskAt.TabIndex = 1
        '
        'btnResetRepeat
        '
        Me.btnResetRepeat.BackgroundImage = My.Resources.Resources.btnback
        Me.btnResetRepeat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnResetRepeat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnResetRepeat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetRepeat.ForeColor = System.Drawing.Color.LightGray
        Me.btnResetRepeat.Location = New System.Drawing.Point(589, 391)
        Me.btnResetRepeat.Margin = New System.Windows.Forms.Padding(2)
        Me.btnResetRepeat.Name = "btnResetRepeat"
        Me.btnResetRepeat.Size = New System.Drawing.Size(39, 22)
        Me.btnResetRepeat.TabIndex = 51
        Me.btnResetRepeat.Text = "X"
        Me.btnResetRepeat.UseVisualStyleBackColor = True
        Me.btnResetRepeat.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.LightGray
        Me.Label5.Location = New System.Drawing.Point(359, 414)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(273, 13)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "______________________________________"
        Me.Label5.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.LightGray
        Me.Label4.Location = New System.Drawing.Point(360, 366)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(273, 13)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "______________________________________"
        Me.Label4.Visible = False
        '
        'cbHoursMins
        '
        Me.cbHoursMins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHoursMins.FormattingEnabled = True
        Me.cbHoursMins.Items.AddRange(New Object() {"(none)", "Hours", "Minutes"})
        Me.cbHoursMins.Location = New System.Drawing.Point(507, 391)
        Me.cbHoursMins.Name = "cbHoursMins"
        Me.cbHoursMins.Size = New System.Drawing.Size(78, 21)
        Me.cbHoursMins.TabIndex = 61
        Me.cbHoursMins.Visible = False
        '
        'cbRepeatEvery
        '
        Me.cbRepeatEvery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRepeatEvery.FormattingEnabled = True
        Me.cbRepeatEvery.Location = New System.Drawing.Point(449, 382)
        Me.cbRepeatEvery.Name = "cbRepeatEvery"
        Me.cbRepeatEvery.Size = New System.Drawing.Size(63, 21)
        Me.cbRepeatEvery.TabIndex = 60
        Me.cbRepeatEvery.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.LightGray
        Me.Label2.Location = New System.Drawing.Point(525, 366)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 59
        Me.Label2.Text = "Repeat every :"
        Me.Label2.Visible = False
        '
        'btnAddDate
        '
        Me.btnAddDate.BackgroundImage = My.Resources.Resources.btnback
        Me.btnAddDate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddDate.ForeColor = System.Drawing.Color.LightGray
        Me.btnAddDate.Location = New System.Drawing.Point(351, 169)
        Me.btnAddDate.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddDate.Name = "btnAddDate"
        Me.btnAddDate.Size = New System.Drawing.Size(43, 33)
        Me.btnAddDate.TabIndex = 11
        Me.btnAddDate.Text = "Add"
        Me.btnAddDate.UseVisualStyleBackColor = True
        '
        'btnRemoveDate
        '
        Me.btnRemoveDate.BackgroundImage = My.Resources.Resources.btnback
        Me.btnRemoveDate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRemoveDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveDate.ForeColor = System.Drawing.Color.LightGray
        Me.btnRemoveDate.Location = New System.Drawing.Point(400, 340)
        Me.btnRemoveDate.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRemoveDate.Name = "btnRemoveDate"
        Me.btnRemoveDate.Size = New System.Drawing.Size(81, 24)
        Me.btnRemoveDate.TabIndex = 13
        Me.btnRemoveDate.Text = "Remove Date"
        Me.btnRemoveDate.UseVisualStyleBackColor = True
        '
        'lvSchedules
        '
        Me.lvSchedules.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvSchedules.Location = New System.Drawing.Point(400, 15)
        Me.lvSchedules.Margin = New System.Windows.Forms.Padding(2)
        Me.lvSchedules.Name = "lvSchedules"
        Me.lvSchedules.Size = New System.Drawing.Size(408, 321)
        Me.lvSchedules.TabIndex = 12
        Me.lvSchedules.UseCompatibleStateImageBehavior = False
        Me.lvSchedules.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Schedules"
        Me.ColumnHeader1.Width = 400
        '
        'dates
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.btnback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(827, 432)
        Me.Controls.Add(Me.lvSchedules)
        Me.Controls.Add(Me.btnResetRepeat)
        Me.Controls.Add(Me.btnRemoveDate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnAddDate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.grbDates)
        Me.Controls.Add(Me.cbHoursMins)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cbRepeatEvery)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dates"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scheduler"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grbDates.ResumeLayout(False)
        Me.grbDates.PerformLayout()
        CType(Me.udRetryIfFailed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grbDates As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents rbMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents rbWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents rbDaily As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtRunTaskAt As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnAddDate As System.Windows.Forms.Button
    Friend WithEvents btnRemoveDate As System.Windows.Forms.Button
    Friend WithEvents lvWeekly As System.Windows.Forms.ListView
    Friend WithEvents lvSchedules As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkWakeUp As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbHoursMins As System.Windows.Forms.ComboBox
    Friend WithEvents cbRepeatEvery As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbRunOneTimeOnly As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnResetRepeat As System.Windows.Forms.Button
    Friend WithEvents lbAt As System.Windows.Forms.Label
    Friend WithEvents cbRetryIfFailedMinsHours As System.Windows.Forms.ComboBox
    Friend WithEvents udRetryIfFailed As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkRetryIfFailed As System.Windows.Forms.CheckBox
End Class
