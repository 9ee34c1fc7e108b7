<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _2StepBackupWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_2StepBackupWizard))
        Me.btnPrevious = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnRunNow = New System.Windows.Forms.Button
        Me.btnAddSchedule = New System.Windows.Forms.Button
        Me.btnFTPSetup = New System.Windows.Forms.Button
        Me.txtFTPServer = New System.Windows.Forms.TextBox
        Me.rbFTPServer = New System.Windows.Forms.RadioButton
        Me.txtBackupTo = New System.Windows.Forms.TextBox
        Me.btnSaveBrowse = New System.Windows.Forms.Button
        Me.rbBackupDirectory = New System.Windows.Forms.RadioButton
        Me.lbStep3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lbDataCopy2 = New System.Windows.Forms.Label
        Me.lbDiff3 = New System.Windows.Forms.Label
        Me.lbIncr3 = New System.Windows.Forms.Label
        Me.lbDiff2 = New System.Windows.Forms.Label
        Me.lbIncr2 = New System.Windows.Forms.Label
        Me.lbDataCopy1 = New System.Windows.Forms.Label
        Me.lbDiff1 = New System.Windows.Forms.Label
        Me.lbIncr1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.rbCopyWithNoCompression = New System.Windows.Forms.RadioButton
        Me.rbDifferencial = New System.Windows.Forms.RadioButton
        Me.rbIncremental = New System.Windows.Forms.RadioButton
        Me.rbFullBackup = New System.Windows.Forms.RadioButton
        Me.lbStep1 = New System.Windows.Forms.Label
        Me.lbBackupType = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ExpTree1 = New ExpTreeLib.ExpTree
        Me.lbStep2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPrevious
        '
        Me.btnPrevious.BackgroundImage = CType(resources.GetObject("btnPrevious.BackgroundImage"), System.Drawing.Image)
        Me.btnPrevious.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrevious.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrevious.ForeColor = System.Drawing.Color.LightGray
        Me.btnPrevious.Location = New System.Drawing.Point(309, 447)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(97, 26)
        Me.btnPrevious.TabIndex = 3
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.BackgroundImage = CType(resources.GetObject("btnNext.BackgroundImage"), System.Drawing.Image)
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.ForeColor = System.Drawing.Color.LightGray
        Me.btnNext.Location = New System.Drawing.Point(408, 447)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(97, 26)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnFinish
        '
        Me.btnFinish.BackgroundImage = CType(resources.GetObject("btnFinish.BackgroundImage"), System.Drawing.Image)
        Me.btnFinish.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFinish.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinish.ForeColor = System.Drawing.Color.LightGray
        Me.btnFinish.Location = New System.Drawing.Point(507, 447)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(97, 26)
        Me.btnFinish.TabIndex = 5
        Me.btnFinish.Text = "Finish"
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.LightGray
        Me.btnCancel.Location = New System.Drawing.Point(606, 447)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 26)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(123, 132)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.btnRunNow)
        Me.Panel3.Controls.Add(Me.btnAddSchedule)
        Me.Panel3.Controls.Add(Me.btnFTPSetup)
        Me.Panel3.Controls.Add(Me.txtFTPServer)
        Me.Panel3.Controls.Add(Me.rbFTPServer)
        Me.Panel3.Controls.Add(Me.txtBackupTo)
        Me.Panel3.Controls.Add(Me.btnSaveBrowse)
        Me.Panel3.Controls.Add(Me.rbBackupDirectory)
        Me.Panel3.Controls.Add(Me.lbStep3)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Location = New System.Drawing.Point(145, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(562, 377)
        Me.Panel3.TabIndex = 2
        '
        'btnRunNow
        '
        Me.btnRunNow.BackgroundImage = CType(resources.GetObject("btnRunNow.BackgroundImage"), System.Drawing.Image)
        Me.btnRunNow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRunNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRunNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRunNow.ForeColor = System.Drawing.Color.LightGray
        Me.btnRunNow.Location = New System.Drawing.Point(168, 330)
        Me.btnRunNow.Name = "btnRunNow"
        Me.btnRunNow.Size = New System.Drawing.Size(198, 26)
        Me.btnRunNow.TabIndex = 52
        Me.btnRunNow.Text = "Run Now!"
        Me.btnRunNow.UseVisualStyleBackColor = True
        '
        'btnAddSchedule
        '
        Me.btnAddSchedule.BackgroundImage = CType(resources.GetObject("btnAddSchedule.BackgroundImage"), System.Drawing.Image)
        Me.btnAddSchedule.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddSchedule.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddSchedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddSchedule.ForeColor = System.Drawing.Color.LightGray
        Me.btnAddSchedule.Location = New System.Drawing.Point(7, 155)
        Me.btnAddSchedule.Name = "btnAddSchedule"
        Me.btnAddSchedule.Size = New System.Drawing.Size(97, 26)
        Me.btnAddSchedule.TabIndex = 7
        Me.btnAddSchedule.Text = "Add Schedule"
        Me.btnAddSchedule.UseVisualStyleBackColor = True
        '
        'btnFTPSetup
        '
        Me.btnFTPSetup.BackgroundImage = CType(resources.GetObject("btnFTPSetup.BackgroundImage"), System.Drawing.Image)
        Me.btnFTPSetup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFTPSetup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFTPSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnFTPSetup.ForeColor = System.Drawing.Color.LightGray
        Me.btnFTPSetup.Image = My.Resources.Resources.ftp_icon
        Me.btnFTPSetup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFTPSetup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnFTPSetup.Location = New System.Drawing.Point(436, 113)
        Me.btnFTPSetup.Margin = New System.Windows.Forms.Padding(2)
        Me.btnFTPSetup.Name = "btnFTPSetup"
        Me.btnFTPSetup.Size = New System.Drawing.Size(115, 22)
        Me.btnFTPSetup.TabIndex = 51
        Me.btnFTPSetup.Text = "FTP Setup"
        Me.btnFTPSetup.UseVisualStyleBackColor = True
        '
        'txtFTPServer
        '
        Me.txtFTPServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtFTPServer.Location = New System.Drawing.Point(109, 114)
        Me.txtFTPServer.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFTPServer.Name = "txtFTPServer"
        Me.txtFTPServer.Size = New System.Drawing.Size(324, 20)
        Me.txtFTPServer.TabIndex = 50
        Me.txtFTPServer.Text = "ftp://"
        '
        'rbFTPServer
        '
        Me.rbFTPServer.AutoSize = True
        Me.rbFTPServer.BackColor = System.Drawing.Color.Transparent
        Me.rbFTPServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbFTPServer.ForeColor = System.Drawing.Color.LightGray
        Me.rbFTPServer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbFTPServer.Location = New System.Drawing.Point(7, 115)
        Me.rbFTPServer.Margin = New System.Windows.Forms.Padding(2)
        Me.rbFTPServer.Name = "rbFTPServer"
        Me.rbFTPServer.Size = New System.Drawing.Size(85, 17)
        Me.rbFTPServer.TabIndex = 49
        Me.rbFTPServer.Text = "FTP Server :"
        Me.rbFTPServer.UseVisualStyleBackColor = False
        '
        'txtBackupTo
        '
        Me.txtBackupTo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtBackupTo.Location = New System.Drawing.Point(109, 86)
        Me.txtBackupTo.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBackupTo.Name = "txtBackupTo"
        Me.txtBackupTo.Size = New System.Drawing.Size(324, 20)
        Me.txtBackupTo.TabIndex = 48
        '
        'btnSaveBrowse
        '
        Me.btnSaveBrowse.BackgroundImage = CType(resources.GetObject("btnSaveBrowse.BackgroundImage"), System.Drawing.Image)
        Me.btnSaveBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSaveBrowse.ForeColor = System.Drawing.Color.LightGray
        Me.btnSaveBrowse.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSaveBrowse.Location = New System.Drawing.Point(436, 85)
        Me.btnSaveBrowse.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSaveBrowse.Name = "btnSaveBrowse"
        Me.btnSaveBrowse.Size = New System.Drawing.Size(33, 23)
        Me.btnSaveBrowse.TabIndex = 47
        Me.btnSaveBrowse.Text = "..."
        Me.btnSaveBrowse.UseVisualStyleBackColor = True
        '
        'rbBackupDirectory
        '
        Me.rbBackupDirectory.AutoSize = True
        Me.rbBackupDirectory.BackColor = System.Drawing.Color.Transparent
        Me.rbBackupDirectory.Checked = True
        Me.rbBackupDirectory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbBackupDirectory.ForeColor = System.Drawing.Color.LightGray
        Me.rbBackupDirectory.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbBackupDirectory.Location = New System.Drawing.Point(7, 87)
        Me.rbBackupDirectory.Margin = New System.Windows.Forms.Padding(2)
        Me.rbBackupDirectory.Name = "rbBackupDirectory"
        Me.rbBackupDirectory.Size = New System.Drawing.Size(73, 17)
        Me.rbBackupDirectory.TabIndex = 46
        Me.rbBackupDirectory.TabStop = True
        Me.rbBackupDirectory.Text = "Directory :"
        Me.rbBackupDirectory.UseVisualStyleBackColor = False
        '
        'lbStep3
        '
        Me.lbStep3.AutoSize = True
        Me.lbStep3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStep3.ForeColor = System.Drawing.Color.LightGray
        Me.lbStep3.Location = New System.Drawing.Point(4, 6)
        Me.lbStep3.Name = "lbStep3"
        Me.lbStep3.Size = New System.Drawing.Size(44, 13)
        Me.lbStep3.TabIndex = 1
        Me.lbStep3.Text = "Step 3"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.LightGray
        Me.Label4.Location = New System.Drawing.Point(204, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Select Backup Destination."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lbDataCopy2)
        Me.Panel1.Controls.Add(Me.lbDiff3)
        Me.Panel1.Controls.Add(Me.lbIncr3)
        Me.Panel1.Controls.Add(Me.lbDiff2)
        Me.Panel1.Controls.Add(Me.lbIncr2)
        Me.Panel1.Controls.Add(Me.lbDataCopy1)
        Me.Panel1.Controls.Add(Me.lbDiff1)
        Me.Panel1.Controls.Add(Me.lbIncr1)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.rbCopyWithNoCompression)
        Me.Panel1.Controls.Add(Me.rbDifferencial)
        Me.Panel1.Controls.Add(Me.rbIncremental)
        Me.Panel1.Controls.Add(Me.rbFullBackup)
        Me.Panel1.Controls.Add(Me.lbStep1)
        Me.Panel1.Controls.Add(Me.lbBackupType)
        Me.Panel1.Location = New System.Drawing.Point(145, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(562, 377)
        Me.Panel1.TabIndex = 0
        '
        'lbDataCopy2
        '
        Me.lbDataCopy2.AutoSize = True
        Me.lbDataCopy2.BackColor = System.Drawing.Color.Transparent
        Me.lbDataCopy2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbDataCopy2.ForeColor = System.Drawing.Color.LightGray
        Me.lbDataCopy2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbDataCopy2.Location = New System.Drawing.Point(37, 330)
        Me.lbDataCopy2.Name = "lbDataCopy2"
        Me.lbDataCopy2.Size = New System.Drawing.Size(243, 13)
        Me.lbDataCopy2.TabIndex = 46
        Me.lbDataCopy2.Text = "compression and password protection is disabled.)"
        '
        'lbDiff3
        '
        Me.lbDiff3.AutoSize = True
        Me.lbDiff3.BackColor = System.Drawing.Color.Transparent
        Me.lbDiff3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbDiff3.ForeColor = System.Drawing.Color.LightGray
        Me.lbDiff3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbDiff3.Location = New System.Drawing.Point(37, 259)
        Me.lbDiff3.Name = "lbDiff3"
        Me.lbDiff3.Size = New System.Drawing.Size(360, 13)
        Me.lbDiff3.TabIndex = 45
        Me.lbDiff3.Text = "Differential Backups are slower and requires more space. Restore is faster.)"
        '
        'lbIncr3
        '
        Me.lbIncr3.AutoSize = True
        Me.lbIncr3.BackColor = System.Drawing.Color.Transparent
        Me.lbIncr3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbIncr3.ForeColor = System.Drawing.Color.LightGray
        Me.lbIncr3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbIncr3.Location = New System.Drawing.Point(37, 165)
        Me.lbIncr3.Name = "lbIncr3"
        Me.lbIncr3.Size = New System.Drawing.Size(360, 13)
        Me.lbIncr3.TabIndex = 44
        Me.lbIncr3.Text = "Incremental Backups are faster and requires less space. Restore is slower.)"
        '
        'lbDiff2
        '
        Me.lbDiff2.AutoSize = True
        Me.lbDiff2.BackColor = System.Drawing.Color.Transparent
        Me.lbDiff2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbDiff2.ForeColor = System.Drawing.Color.LightGray
        Me.lbDiff2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbDiff2.Location = New System.Drawing.Point(35, 245)
        Me.lbDiff2.Name = "lbDiff2"
        Me.lbDiff2.Size = New System.Drawing.Size(298, 13)
        Me.lbDiff2.TabIndex = 43
        Me.lbDiff2.Text = " it automatically performs a Full backup till the next Differential."
        '
        'lbIncr2
        '
        Me.lbIncr2.AutoSize = True
        Me.lbIncr2.BackColor = System.Drawing.Color.Transparent
        Me.lbIncr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbIncr2.ForeColor = System.Drawing.Color.LightGray
        Me.lbIncr2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbIncr2.Location = New System.Drawing.Point(35, 151)
        Me.lbIncr2.Name = "lbIncr2"
        Me.lbIncr2.Size = New System.Drawing.Size(300, 13)
        Me.lbIncr2.TabIndex = 42
        Me.lbIncr2.Text = " it automatically performs a full backup till the next Incremental."
        '
        'lbDataCopy1
        '
        Me.lbDataCopy1.AutoSize = True
        Me.lbDataCopy1.BackColor = System.Drawing.Color.Transparent
        Me.lbDataCopy1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbDataCopy1.ForeColor = System.Drawing.Color.LightGray
        Me.lbDataCopy1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbDataCopy1.Location = New System.Drawing.Point(35, 316)
        Me.lbDataCopy1.Name = "lbDataCopy1"
        Me.lbDataCopy1.Size = New System.Drawing.Size(490, 13)
        Me.lbDataCopy1.TabIndex = 41
        Me.lbDataCopy1.Text = "(Perform an exact copy of your data. Data can be accessed by applications like Wi" & _
            "ndows Explorer but "
        '
        'lbDiff1
        '
        Me.lbDiff1.AutoSize = True
        Me.lbDiff1.BackColor = System.Drawing.Color.Transparent
        Me.lbDiff1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbDiff1.ForeColor = System.Drawing.Color.LightGray
        Me.lbDiff1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbDiff1.Location = New System.Drawing.Point(35, 231)
        Me.lbDiff1.Name = "lbDiff1"
        Me.lbDiff1.Size = New System.Drawing.Size(478, 13)
        Me.lbDiff1.TabIndex = 40
        Me.lbDiff1.Text = "(Backup new or modified data since the last Full backup. If Differential backup r" & _
            "uns for the first time, "
        '
        'lbIncr1
        '
        Me.lbIncr1.AutoSize = True
        Me.lbIncr1.BackColor = System.Drawing.Color.Transparent
        Me.lbIncr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lbIncr1.ForeColor = System.Drawing.Color.LightGray
        Me.lbIncr1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbIncr1.Location = New System.Drawing.Point(35, 138)
        Me.lbIncr1.Name = "lbIncr1"
        Me.lbIncr1.Size = New System.Drawing.Size(519, 13)
        Me.lbIncr1.TabIndex = 39
        Me.lbIncr1.Text = "(Backup new or modified data since the last Incremental backup. If Incremental bac" & _
            "kup runs for the first time,"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label6.ForeColor = System.Drawing.Color.LightGray
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(36, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(178, 13)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "(Perform a Full backup of your data.)"
        '
        'rbCopyWithNoCompression
        '
        Me.rbCopyWithNoCompression.AutoSize = True
        Me.rbCopyWithNoCompression.BackColor = System.Drawing.Color.Transparent
        Me.rbCopyWithNoCompression.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbCopyWithNoCompression.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rbCopyWithNoCompression.ForeColor = System.Drawing.Color.LightGray
        Me.rbCopyWithNoCompression.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbCopyWithNoCompression.Location = New System.Drawing.Point(16, 298)
        Me.rbCopyWithNoCompression.Margin = New System.Windows.Forms.Padding(2)
        Me.rbCopyWithNoCompression.Name = "rbCopyWithNoCompression"
        Me.rbCopyWithNoCompression.Size = New System.Drawing.Size(120, 17)
        Me.rbCopyWithNoCompression.TabIndex = 3
        Me.rbCopyWithNoCompression.Text = "Exact Data Copy"
        Me.rbCopyWithNoCompression.UseVisualStyleBackColor = False
        '
        'rbDifferencial
        '
        Me.rbDifferencial.AutoSize = True
        Me.rbDifferencial.BackColor = System.Drawing.Color.Transparent
        Me.rbDifferencial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbDifferencial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rbDifferencial.ForeColor = System.Drawing.Color.LightGray
        Me.rbDifferencial.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbDifferencial.Location = New System.Drawing.Point(16, 213)
        Me.rbDifferencial.Name = "rbDifferencial"
        Me.rbDifferencial.Size = New System.Drawing.Size(87, 17)
        Me.rbDifferencial.TabIndex = 2
        Me.rbDifferencial.Text = "Differential"
        Me.rbDifferencial.UseVisualStyleBackColor = False
        '
        'rbIncremental
        '
        Me.rbIncremental.AutoSize = True
        Me.rbIncremental.BackColor = System.Drawing.Color.Transparent
        Me.rbIncremental.Checked = True
        Me.rbIncremental.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbIncremental.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rbIncremental.ForeColor = System.Drawing.Color.LightGray
        Me.rbIncremental.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbIncremental.Location = New System.Drawing.Point(16, 121)
        Me.rbIncremental.Name = "rbIncremental"
        Me.rbIncremental.Size = New System.Drawing.Size(91, 17)
        Me.rbIncremental.TabIndex = 1
        Me.rbIncremental.TabStop = True
        Me.rbIncremental.Text = "Incremental"
        Me.rbIncremental.UseVisualStyleBackColor = False
        '
        'rbFullBackup
        '
        Me.rbFullBackup.AutoSize = True
        Me.rbFullBackup.BackColor = System.Drawing.Color.Transparent
        Me.rbFullBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbFullBackup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.rbFullBackup.ForeColor = System.Drawing.Color.LightGray
        Me.rbFullBackup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbFullBackup.Location = New System.Drawing.Point(16, 42)
        Me.rbFullBackup.Name = "rbFullBackup"
        Me.rbFullBackup.Size = New System.Drawing.Size(45, 17)
        Me.rbFullBackup.TabIndex = 0
        Me.rbFullBackup.Text = "Full"
        Me.rbFullBackup.UseVisualStyleBackColor = False
        '
        'lbStep1
        '
        Me.lbStep1.AutoSize = True
        Me.lbStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStep1.ForeColor = System.Drawing.Color.LightGray
        Me.lbStep1.Location = New System.Drawing.Point(4, 6)
        Me.lbStep1.Name = "lbStep1"
        Me.lbStep1.Size = New System.Drawing.Size(44, 13)
        Me.lbStep1.TabIndex = 1
        Me.lbStep1.Text = "Step 1"
        '
        'lbBackupType
        '
        Me.lbBackupType.AutoSize = True
        Me.lbBackupType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBackupType.ForeColor = System.Drawing.Color.LightGray
        Me.lbBackupType.Location = New System.Drawing.Point(204, 6)
        Me.lbBackupType.Name = "lbBackupType"
        Me.lbBackupType.Size = New System.Drawing.Size(107, 13)
        Me.lbBackupType.TabIndex = 0
        Me.lbBackupType.Text = "Select Backup Type."
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.ExpTree1)
        Me.Panel2.Controls.Add(Me.lbStep2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(145, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(562, 377)
        Me.Panel2.TabIndex = 7
        '
        'ExpTree1
        '
        Me.ExpTree1.AllowDrop = True
        Me.ExpTree1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExpTree1.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.ExpTree1.Location = New System.Drawing.Point(-1, 22)
        Me.ExpTree1.Name = "ExpTree1"
        Me.ExpTree1.ShowCheckBoxes = True
        Me.ExpTree1.ShowMyNetworkPlaces = True
        Me.ExpTree1.ShowRootLines = False
        Me.ExpTree1.Size = New System.Drawing.Size(560, 354)
        Me.ExpTree1.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.Desktop
        Me.ExpTree1.TabIndex = 2
        '
        'lbStep2
        '
        Me.lbStep2.AutoSize = True
        Me.lbStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStep2.ForeColor = System.Drawing.Color.LightGray
        Me.lbStep2.Location = New System.Drawing.Point(4, 6)
        Me.lbStep2.Name = "lbStep2"
        Me.lbStep2.Size = New System.Drawing.Size(44, 13)
        Me.lbStep2.TabIndex = 1
        Me.lbStep2.Text = "Step 2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.LightGray
        Me.Label1.Location = New System.Drawing.Point(205, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select Data To Backup."
        '
        '_2StepBackupWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(715, 485)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "_2StepBackupWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Easy Backup Wizard"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lbStep3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnFTPSetup As System.Windows.Forms.Button
    Friend WithEvents txtFTPServer As System.Windows.Forms.TextBox
    Friend WithEvents rbFTPServer As System.Windows.Forms.RadioButton
    Friend WithEvents txtBackupTo As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveBrowse As System.Windows.Forms.Button
    Friend WithEvents rbBackupDirectory As System.Windows.Forms.RadioButton
    Friend WithEvents btnAddSchedule As System.Windows.Forms.Button
    Friend WithEvents btnRunNow As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbStep1 As System.Windows.Forms.Label
    Friend WithEvents lbBackupType As System.Windows.Forms.Label
    Friend WithEvents lbDataCopy2 As System.Windows.Forms.Label
    Friend WithEvents lbDiff3 As System.Windows.Forms.Label
    Friend WithEvents lbIncr3 As System.Windows.Forms.Label
    Friend WithEvents lbDiff2 As System.Windows.Forms.Label
    Friend WithEvents lbIncr2 As System.Windows.Forms.Label
    Friend WithEvents lbDataCopy1 As System.Windows.Forms.Label
    Friend WithEvents lbDiff1 As System.Windows.Forms.Label
    Friend WithEvents lbIncr1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rbCopyWithNoCompression As System.Windows.Forms.RadioButton
    Friend WithEvents rbDifferencial As System.Windows.Forms.RadioButton
    Friend WithEvents rbIncremental As System.Windows.Forms.RadioButton
    Friend WithEvents rbFullBackup As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ExpTree1 As ExpTreeLib.ExpTree
    Friend WithEvents lbStep2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
