<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class historydate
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(historydate))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.tvBackupDate = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnExpandAll = New System.Windows.Forms.Button()
        Me.btnCollapseAll = New System.Windows.Forms.Button()
        Me.btnDeleteFromHistory = New System.Windows.Forms.Button()
        Me.btnClearHistory = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(466, 264)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.OK_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.ForeColor = System.Drawing.Color.LightGray
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.Cancel_Button.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.ForeColor = System.Drawing.Color.LightGray
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'tvBackupDate
        '
        Me.tvBackupDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvBackupDate.CheckBoxes = True
        Me.tvBackupDate.ImageIndex = 0
        Me.tvBackupDate.ImageList = Me.ImageList1
        Me.tvBackupDate.Location = New System.Drawing.Point(4, 4)
        Me.tvBackupDate.Name = "tvBackupDate"
        Me.tvBackupDate.SelectedImageIndex = 0
        Me.tvBackupDate.Size = New System.Drawing.Size(605, 257)
        Me.tvBackupDate.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnExpandAll
        '
        Me.btnExpandAll.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.btnExpandAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExpandAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExpandAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExpandAll.ForeColor = System.Drawing.Color.LightGray
        Me.btnExpandAll.Location = New System.Drawing.Point(3, 266)
        Me.btnExpandAll.Name = "btnExpandAll"
        Me.btnExpandAll.Size = New System.Drawing.Size(37, 23)
        Me.btnExpandAll.TabIndex = 2
        Me.btnExpandAll.Text = "+"
        Me.btnExpandAll.UseVisualStyleBackColor = True
        '
        'btnCollapseAll
        '
        Me.btnCollapseAll.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.btnCollapseAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCollapseAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCollapseAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCollapseAll.ForeColor = System.Drawing.Color.LightGray
        Me.btnCollapseAll.Location = New System.Drawing.Point(44, 266)
        Me.btnCollapseAll.Name = "btnCollapseAll"
        Me.btnCollapseAll.Size = New System.Drawing.Size(37, 23)
        Me.btnCollapseAll.TabIndex = 3
        Me.btnCollapseAll.Text = "-"
        Me.btnCollapseAll.UseVisualStyleBackColor = True
        '
        'btnDeleteFromHistory
        '
        Me.btnDeleteFromHistory.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteFromHistory.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.btnDeleteFromHistory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDeleteFromHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteFromHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteFromHistory.ForeColor = System.Drawing.Color.LightGray
        Me.btnDeleteFromHistory.Location = New System.Drawing.Point(85, 266)
        Me.btnDeleteFromHistory.Name = "btnDeleteFromHistory"
        Me.btnDeleteFromHistory.Size = New System.Drawing.Size(127, 23)
        Me.btnDeleteFromHistory.TabIndex = 4
        Me.btnDeleteFromHistory.Text = "Delete from history"
        Me.btnDeleteFromHistory.UseVisualStyleBackColor = False
        '
        'btnClearHistory
        '
        Me.btnClearHistory.BackColor = System.Drawing.Color.Transparent
        Me.btnClearHistory.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.btnClearHistory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClearHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearHistory.ForeColor = System.Drawing.Color.LightGray
        Me.btnClearHistory.Location = New System.Drawing.Point(216, 266)
        Me.btnClearHistory.Name = "btnClearHistory"
        Me.btnClearHistory.Size = New System.Drawing.Size(127, 23)
        Me.btnClearHistory.TabIndex = 5
        Me.btnClearHistory.Text = "Clear history"
        Me.btnClearHistory.UseVisualStyleBackColor = False
        '
        'historydate
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(614, 299)
        Me.Controls.Add(Me.tvBackupDate)
        Me.Controls.Add(Me.btnClearHistory)
        Me.Controls.Add(Me.btnDeleteFromHistory)
        Me.Controls.Add(Me.btnCollapseAll)
        Me.Controls.Add(Me.btnExpandAll)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "historydate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "History"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents tvBackupDate As System.Windows.Forms.TreeView
    Friend WithEvents btnExpandAll As System.Windows.Forms.Button
    Friend WithEvents btnCollapseAll As System.Windows.Forms.Button
    Friend WithEvents btnDeleteFromHistory As System.Windows.Forms.Button
    Friend WithEvents btnClearHistory As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
