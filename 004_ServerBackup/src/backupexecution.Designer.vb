<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class backupexecution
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(backupexecution))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelClearFinished = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelBackupsInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BackgroundWorker1
        '
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(700, 136)
        Me.Panel1.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.StatusStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelClearFinished, Me.ToolStripStatusLabelBackupsInfo})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 136)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(700, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabelClearFinished
        '
        Me.ToolStripStatusLabelClearFinished.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabelClearFinished.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabelClearFinished.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabelClearFinished.IsLink = True
        Me.ToolStripStatusLabelClearFinished.LinkColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabelClearFinished.Name = "ToolStripStatusLabelClearFinished"
        Me.ToolStripStatusLabelClearFinished.Size = New System.Drawing.Size(85, 17)
        Me.ToolStripStatusLabelClearFinished.Text = "Clear Finished"
        Me.ToolStripStatusLabelClearFinished.VisitedLinkColor = System.Drawing.Color.LightGray
        '
        'ToolStripStatusLabelBackupsInfo
        '
        Me.ToolStripStatusLabelBackupsInfo.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabelBackupsInfo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabelBackupsInfo.ForeColor = System.Drawing.Color.Lime
        Me.ToolStripStatusLabelBackupsInfo.Name = "ToolStripStatusLabelBackupsInfo"
        Me.ToolStripStatusLabelBackupsInfo.Size = New System.Drawing.Size(183, 17)
        Me.ToolStripStatusLabelBackupsInfo.Text = "     Total Tasks : x1 , Finished : x2"
        '
        'backupexecution
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(700, 158)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "backupexecution"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Backup Process"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelClearFinished As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelBackupsInfo As System.Windows.Forms.ToolStripStatusLabel
End Class
