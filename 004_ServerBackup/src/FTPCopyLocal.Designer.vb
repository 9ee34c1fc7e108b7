<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FTPCopyLocal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FTPCopyLocal))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnProceed = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSaveFile2 = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnFTPSetup = New System.Windows.Forms.Button()
        Me.lbFile = New System.Windows.Forms.Label()
        Me.grbFileExists = New System.Windows.Forms.GroupBox()
        Me.rbOverwrite = New System.Windows.Forms.RadioButton()
        Me.rbRename = New System.Windows.Forms.RadioButton()
        Me.grbFileExists.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(514, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "In order to restore data saved on the FTP Server, you must first downloaded them " & _
            "locally."
        '
        'btnProceed
        '
        Me.btnProceed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProceed.Location = New System.Drawing.Point(471, 110)
        Me.btnProceed.Name = "btnProceed"
        Me.btnProceed.Size = New System.Drawing.Size(89, 23)
        Me.btnProceed.TabIndex = 6
        Me.btnProceed.Text = "Proceed"
        Me.btnProceed.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.Location = New System.Drawing.Point(571, 110)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Download to :"
        '
        'txtSaveFile2
        '
        Me.txtSaveFile2.Location = New System.Drawing.Point(107, 61)
        Me.txtSaveFile2.Name = "txtSaveFile2"
        Me.txtSaveFile2.Size = New System.Drawing.Size(361, 20)
        Me.txtSaveFile2.TabIndex = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse.Location = New System.Drawing.Point(470, 59)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(26, 23)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnFTPSetup
        '
        Me.btnFTPSetup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFTPSetup.Location = New System.Drawing.Point(12, 110)
        Me.btnFTPSetup.Name = "btnFTPSetup"
        Me.btnFTPSetup.Size = New System.Drawing.Size(89, 23)
        Me.btnFTPSetup.TabIndex = 5
        Me.btnFTPSetup.Text = "FTP Setup"
        Me.btnFTPSetup.UseVisualStyleBackColor = True
        '
        'lbFile
        '
        Me.lbFile.AutoSize = True
        Me.lbFile.Location = New System.Drawing.Point(12, 37)
        Me.lbFile.Name = "lbFile"
        Me.lbFile.Size = New System.Drawing.Size(29, 13)
        Me.lbFile.TabIndex = 8
        Me.lbFile.Text = "File :"
        Me.lbFile.Visible = False
        '
        'grbFileExists
        '
        Me.grbFileExists.Controls.Add(Me.rbOverwrite)
        Me.grbFileExists.Controls.Add(Me.rbRename)
        Me.grbFileExists.Location = New System.Drawing.Point(533, 35)
        Me.grbFileExists.Name = "grbFileExists"
        Me.grbFileExists.Size = New System.Drawing.Size(126, 69)
        Me.grbFileExists.TabIndex = 2
        Me.grbFileExists.TabStop = False
        Me.grbFileExists.Text = "If file exists"
        '
        'rbOverwrite
        '
        Me.rbOverwrite.AutoSize = True
        Me.rbOverwrite.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbOverwrite.Location = New System.Drawing.Point(18, 41)
        Me.rbOverwrite.Name = "rbOverwrite"
        Me.rbOverwrite.Size = New System.Drawing.Size(70, 17)
        Me.rbOverwrite.TabIndex = 4
        Me.rbOverwrite.Text = "Overwrite"
        Me.rbOverwrite.UseVisualStyleBackColor = True
        '
        'rbRename
        '
        Me.rbRename.AutoSize = True
        Me.rbRename.Checked = True
        Me.rbRename.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRename.Location = New System.Drawing.Point(18, 19)
        Me.rbRename.Name = "rbRename"
        Me.rbRename.Size = New System.Drawing.Size(65, 17)
        Me.rbRename.TabIndex = 3
        Me.rbRename.TabStop = True
        Me.rbRename.Text = "Rename"
        Me.rbRename.UseVisualStyleBackColor = True
        '
        'FTPCopyLocal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(671, 143)
        Me.Controls.Add(Me.grbFileExists)
        Me.Controls.Add(Me.lbFile)
        Me.Controls.Add(Me.btnFTPSetup)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtSaveFile2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnProceed)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FTPCopyLocal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FTP File Download"
        Me.grbFileExists.ResumeLayout(False)
        Me.grbFileExists.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnProceed As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSaveFile2 As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnFTPSetup As System.Windows.Forms.Button
    Friend WithEvents lbFile As System.Windows.Forms.Label
    Friend WithEvents grbFileExists As System.Windows.Forms.GroupBox
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents rbRename As System.Windows.Forms.RadioButton
End Class
