<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class options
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(options))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkRunAppAtSystemStartup = New System.Windows.Forms.CheckBox()
        Me.nudRecentTaks = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nudRecentLists = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.txtRestoreLogPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtSendError2Email = New System.Windows.Forms.TextBox()
        Me.chkSendError2Email = New System.Windows.Forms.CheckBox()
        Me.chkWarnBeforeSendingError = New System.Windows.Forms.CheckBox()
        Me.chkSendErrorReport = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbLang = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nudRecentTaks, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRecentLists, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'FolderBrowserDialog1
        '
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(413, 321)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 7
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
        Me.OK_Button.TabIndex = 10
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
        Me.Cancel_Button.TabIndex = 11
        Me.Cancel_Button.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.chkRunAppAtSystemStartup)
        Me.GroupBox1.Controls.Add(Me.nudRecentTaks)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.nudRecentLists)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnBrowseFolder)
        Me.GroupBox1.Controls.Add(Me.txtRestoreLogPath)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.LightGray
        Me.GroupBox1.Location = New System.Drawing.Point(22, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(538, 142)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General"
        '
        'chkRunAppAtSystemStartup
        '
        Me.chkRunAppAtSystemStartup.AutoSize = True
        Me.chkRunAppAtSystemStartup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkRunAppAtSystemStartup.Location = New System.Drawing.Point(21, 22)
        Me.chkRunAppAtSystemStartup.Name = "chkRunAppAtSystemStartup"
        Me.chkRunAppAtSystemStartup.Size = New System.Drawing.Size(182, 17)
        Me.chkRunAppAtSystemStartup.TabIndex = 0
        Me.chkRunAppAtSystemStartup.Text = "Run application at system startup"
        Me.chkRunAppAtSystemStartup.UseVisualStyleBackColor = True
        '
        'nudRecentTaks
        '
        Me.nudRecentTaks.Location = New System.Drawing.Point(121, 106)
        Me.nudRecentTaks.Name = "nudRecentTaks"
        Me.nudRecentTaks.Size = New System.Drawing.Size(39, 20)
        Me.nudRecentTaks.TabIndex = 4
        Me.nudRecentTaks.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Recent tasks items :"
        '
        'nudRecentLists
        '
        Me.nudRecentLists.Location = New System.Drawing.Point(121, 77)
        Me.nudRecentLists.Name = "nudRecentLists"
        Me.nudRecentLists.Size = New System.Drawing.Size(39, 20)
        Me.nudRecentLists.TabIndex = 3
        Me.nudRecentLists.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Recent lists items :"
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.BackgroundImage = My.Resources.Resources.btnback
        Me.btnBrowseFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowseFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseFolder.ForeColor = System.Drawing.Color.LightGray
        Me.btnBrowseFolder.Location = New System.Drawing.Point(481, 46)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(32, 22)
        Me.btnBrowseFolder.TabIndex = 2
        Me.btnBrowseFolder.Text = "..."
        Me.btnBrowseFolder.UseVisualStyleBackColor = True
        '
        'txtRestoreLogPath
        '
        Me.txtRestoreLogPath.Location = New System.Drawing.Point(121, 47)
        Me.txtRestoreLogPath.Name = "txtRestoreLogPath"
        Me.txtRestoreLogPath.Size = New System.Drawing.Size(359, 20)
        Me.txtRestoreLogPath.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.LightGray
        Me.Label1.Location = New System.Drawing.Point(19, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Restore log path :"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.txtSendError2Email)
        Me.GroupBox2.Controls.Add(Me.chkSendError2Email)
        Me.GroupBox2.Controls.Add(Me.chkWarnBeforeSendingError)
        Me.GroupBox2.Controls.Add(Me.chkSendErrorReport)
        Me.GroupBox2.ForeColor = System.Drawing.Color.LightGray
        Me.GroupBox2.Location = New System.Drawing.Point(22, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(538, 112)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Backup Error"
        '
        'txtSendError2Email
        '
        Me.txtSendError2Email.Location = New System.Drawing.Point(145, 71)
        Me.txtSendError2Email.Name = "txtSendError2Email"
        Me.txtSendError2Email.Size = New System.Drawing.Size(239, 20)
        Me.txtSendError2Email.TabIndex = 12
        Me.txtSendError2Email.Visible = False
        '
        'chkSendError2Email
        '
        Me.chkSendError2Email.AutoSize = True
        Me.chkSendError2Email.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkSendError2Email.Location = New System.Drawing.Point(18, 73)
        Me.chkSendError2Email.Name = "chkSendError2Email"
        Me.chkSendError2Email.Size = New System.Drawing.Size(123, 17)
        Me.chkSendError2Email.TabIndex = 11
        Me.chkSendError2Email.Text = "Email error report to :"
        Me.chkSendError2Email.UseVisualStyleBackColor = True
        Me.chkSendError2Email.Visible = False
        '
        'chkWarnBeforeSendingError
        '
        Me.chkWarnBeforeSendingError.AutoSize = True
        Me.chkWarnBeforeSendingError.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkWarnBeforeSendingError.Location = New System.Drawing.Point(18, 48)
        Me.chkWarnBeforeSendingError.Name = "chkWarnBeforeSendingError"
        Me.chkWarnBeforeSendingError.Size = New System.Drawing.Size(179, 17)
        Me.chkWarnBeforeSendingError.TabIndex = 6
        Me.chkWarnBeforeSendingError.Text = "Warn before sending error report"
        Me.chkWarnBeforeSendingError.UseVisualStyleBackColor = True
        '
        'chkSendErrorReport
        '
        Me.chkSendErrorReport.AutoSize = True
        Me.chkSendErrorReport.BackColor = System.Drawing.Color.Transparent
        Me.chkSendErrorReport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkSendErrorReport.ForeColor = System.Drawing.Color.LightGray
        Me.chkSendErrorReport.Location = New System.Drawing.Point(18, 23)
        Me.chkSendErrorReport.Name = "chkSendErrorReport"
        Me.chkSendErrorReport.Size = New System.Drawing.Size(144, 17)
        Me.chkSendErrorReport.TabIndex = 5
        Me.chkSendErrorReport.Text = "On error send error report"
        Me.chkSendErrorReport.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.cbLang)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.ForeColor = System.Drawing.Color.LightGray
        Me.GroupBox3.Location = New System.Drawing.Point(22, 286)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(299, 62)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Language"
        Me.GroupBox3.Visible = False
        '
        'cbLang
        '
        Me.cbLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLang.FormattingEnabled = True
        Me.cbLang.Location = New System.Drawing.Point(188, 23)
        Me.cbLang.Name = "cbLang"
        Me.cbLang.Size = New System.Drawing.Size(84, 21)
        Me.cbLang.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.LightGray
        Me.Label4.Location = New System.Drawing.Point(17, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Selected application language :"
        '
        'options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.btnback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(582, 372)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "options"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nudRecentTaks, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRecentLists, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents txtRestoreLogPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSendError2Email As System.Windows.Forms.CheckBox
    Friend WithEvents chkWarnBeforeSendingError As System.Windows.Forms.CheckBox
    Friend WithEvents chkSendErrorReport As System.Windows.Forms.CheckBox
    Friend WithEvents txtSendError2Email As System.Windows.Forms.TextBox
    Friend WithEvents nudRecentLists As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudRecentTaks As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkRunAppAtSystemStartup As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbLang As System.Windows.Forms.ComboBox

End Class
