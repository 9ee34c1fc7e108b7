<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FTPFrom2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FTPFrom2))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lbFTPOptionsFrom2 = New System.Windows.Forms.Label
        Me.grbFTPFrom = New System.Windows.Forms.GroupBox
        Me.btnTestFTPConnectionFrom = New System.Windows.Forms.Button
        Me.txtFTPPasswordFrom = New System.Windows.Forms.TextBox
        Me.lbFTPPasswordFrom = New System.Windows.Forms.Label
        Me.txtFTPUsernameFrom = New System.Windows.Forms.TextBox
        Me.lbFTPUsernameFrom = New System.Windows.Forms.Label
        Me.txtFTPServerFrom = New System.Windows.Forms.TextBox
        Me.lbFTPServerFrom = New System.Windows.Forms.Label
        Me.grbFTP2 = New System.Windows.Forms.GroupBox
        Me.btnTestFTPConnection2 = New System.Windows.Forms.Button
        Me.txtFTPPassword2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFTPUsername2 = New System.Windows.Forms.TextBox
        Me.lbFTPUsername2 = New System.Windows.Forms.Label
        Me.txtFTPServer2 = New System.Windows.Forms.TextBox
        Me.lbFTPServer2 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grbFTPFrom.SuspendLayout()
        Me.grbFTP2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(405, 241)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 8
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
        Me.OK_Button.TabIndex = 8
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
        Me.Cancel_Button.TabIndex = 9
        Me.Cancel_Button.Text = "Cancel"
        '
        'lbFTPOptionsFrom2
        '
        Me.lbFTPOptionsFrom2.AutoSize = True
        Me.lbFTPOptionsFrom2.BackColor = System.Drawing.Color.Transparent
        Me.lbFTPOptionsFrom2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lbFTPOptionsFrom2.ForeColor = System.Drawing.Color.LightGray
        Me.lbFTPOptionsFrom2.Location = New System.Drawing.Point(12, 9)
        Me.lbFTPOptionsFrom2.Name = "lbFTPOptionsFrom2"
        Me.lbFTPOptionsFrom2.Size = New System.Drawing.Size(263, 13)
        Me.lbFTPOptionsFrom2.TabIndex = 16
        Me.lbFTPOptionsFrom2.Text = "Configure FTP Server Connections From / To"
        '
        'grbFTPFrom
        '
        Me.grbFTPFrom.BackColor = System.Drawing.Color.Transparent
        Me.grbFTPFrom.Controls.Add(Me.btnTestFTPConnectionFrom)
        Me.grbFTPFrom.Controls.Add(Me.txtFTPPasswordFrom)
        Me.grbFTPFrom.Controls.Add(Me.lbFTPPasswordFrom)
        Me.grbFTPFrom.Controls.Add(Me.txtFTPUsernameFrom)
        Me.grbFTPFrom.Controls.Add(Me.lbFTPUsernameFrom)
        Me.grbFTPFrom.Controls.Add(Me.txtFTPServerFrom)
        Me.grbFTPFrom.Controls.Add(Me.lbFTPServerFrom)
        Me.grbFTPFrom.ForeColor = System.Drawing.Color.LightGray
        Me.grbFTPFrom.Location = New System.Drawing.Point(12, 36)
        Me.grbFTPFrom.Name = "grbFTPFrom"
        Me.grbFTPFrom.Size = New System.Drawing.Size(263, 171)
        Me.grbFTPFrom.TabIndex = 17
        Me.grbFTPFrom.TabStop = False
        Me.grbFTPFrom.Text = "From :"
        '
        'btnTestFTPConnectionFrom
        '
        Me.btnTestFTPConnectionFrom.BackgroundImage = My.Resources.Resources.btnback
        Me.btnTestFTPConnectionFrom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTestFTPConnectionFrom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestFTPConnectionFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestFTPConnectionFrom.ForeColor = System.Drawing.Color.LightGray
        Me.btnTestFTPConnectionFrom.Location = New System.Drawing.Point(83, 129)
        Me.btnTestFTPConnectionFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.btnTestFTPConnectionFrom.Name = "btnTestFTPConnectionFrom"
        Me.btnTestFTPConnectionFrom.Size = New System.Drawing.Size(156, 23)
        Me.btnTestFTPConnectionFrom.TabIndex = 3
        Me.btnTestFTPConnectionFrom.Text = "Test Connection"
        Me.btnTestFTPConnectionFrom.UseVisualStyleBackColor = True
        '
        'txtFTPPasswordFrom
        '
        Me.txtFTPPasswordFrom.Location = New System.Drawing.Point(83, 94)
        Me.txtFTPPasswordFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFTPPasswordFrom.Name = "txtFTPPasswordFrom"
        Me.txtFTPPasswordFrom.Size = New System.Drawing.Size(157, 20)
        Me.txtFTPPasswordFrom.TabIndex = 2
        Me.txtFTPPasswordFrom.UseSystemPasswordChar = True
        '
        'lbFTPPasswordFrom
        '
        Me.lbFTPPasswordFrom.AutoSize = True
        Me.lbFTPPasswordFrom.BackColor = System.Drawing.Color.Transparent
        Me.lbFTPPasswordFrom.ForeColor = System.Drawing.Color.LightGray
        Me.lbFTPPasswordFrom.Location = New System.Drawing.Point(15, 96)
        Me.lbFTPPasswordFrom.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbFTPPasswordFrom.Name = "lbFTPPasswordFrom"
        Me.lbFTPPasswordFrom.Size = New System.Drawing.Size(56, 13)
        Me.lbFTPPasswordFrom.TabIndex = 20
        Me.lbFTPPasswordFrom.Text = "Password:"
        '
        'txtFTPUsernameFrom
        '
        Me.txtFTPUsernameFrom.Location = New System.Drawing.Point(83, 60)
        Me.txtFTPUsernameFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFTPUsernameFrom.Name = "txtFTPUsernameFrom"
        Me.txtFTPUsernameFrom.Size = New System.Drawing.Size(157, 20)
        Me.txtFTPUsernameFrom.TabIndex = 1
        '
        'lbFTPUsernameFrom
        '
        Me.lbFTPUsernameFrom.AutoSize = True
        Me.lbFTPUsernameFrom.BackColor = System.Drawing.Color.Transparent
        Me.lbFTPUsernameFrom.ForeColor = System.Drawing.Color.LightGray
        Me.lbFTPUsernameFrom.Location = New System.Drawing.Point(15, 60)
        Me.lbFTPUsernameFrom.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbFTPUsernameFrom.Name = "lbFTPUsernameFrom"
        Me.lbFTPUsernameFrom.Size = New System.Drawing.Size(61, 13)
        Me.lbFTPUsernameFrom.TabIndex = 18
        Me.lbFTPUsernameFrom.Text = "User name:"
        '
        'txtFTPServerFrom
        '
        Me.txtFTPServerFrom.Location = New System.Drawing.Point(83, 26)
        Me.txtFTPServerFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFTPServerFrom.Name = "txtFTPServerFrom"
        Me.txtFTPServerFrom.Size = New System.Drawing.Size(157, 20)
        Me.txtFTPServerFrom.TabIndex = 0
        '
        'lbFTPServerFrom
        '
        Me.lbFTPServerFrom.AutoSize = True
        Me.lbFTPServerFrom.BackColor = System.Drawing.Color.Transparent
        Me.lbFTPServerFrom.ForeColor = System.Drawing.Color.LightGray
        Me.lbFTPServerFrom.Location = New System.Drawing.Point(15, 26)
        Me.lbFTPServerFrom.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbFTPServerFrom.Name = "lbFTPServerFrom"
        Me.lbFTPServerFrom.Size = New System.Drawing.Size(64, 13)
        Me.lbFTPServerFrom.TabIndex = 16
        Me.lbFTPServerFrom.Text = "FTP Server:"
        '
        'grbFTP2
        '
        Me.grbFTP2.BackColor = System.Drawing.Color.Transparent
        Me.grbFTP2.Controls.Add(Me.btnTestFTPConnection2)
        Me.grbFTP2.Controls.Add(Me.txtFTPPassword2)
        Me.grbFTP2.Controls.Add(Me.Label4)
        Me.grbFTP2.Controls.Add(Me.txtFTPUsername2)
        Me.grbFTP2.Controls.Add(Me.lbFTPUsername2)
        Me.grbFTP2.Controls.Add(Me.txtFTPServer2)
        Me.grbFTP2.Controls.Add(Me.lbFTPServer2)
        Me.grbFTP2.ForeColor = System.Drawing.Color.LightGray
        Me.grbFTP2.Location = New System.Drawing.Point(288, 36)
        Me.grbFTP2.Name = "grbFTP2"
        Me.grbFTP2.Size = New System.Drawing.Size(263, 171)
        Me.grbFTP2.TabIndex = 23
        Me.grbFTP2.TabStop = False
        Me.grbFTP2.Text = "To :"
        '
        'btnTestFTPConnection2
        '
        Me.btnTestFTPConnection2.BackgroundImage = My.Resources.Resources.btnback
        Me.btnTestFTPConnection2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTestFTPConnection2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestFTPConnection2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestFTPConnection2.ForeColor = System.Drawing.Color.LightGray
        Me.btnTestFTPConnection2.Location = New System.Drawing.Point(83, 129)
        Me.btnTestFTPConnection2.Margin = New System.Windows.Forms.Padding(2)
        Me.btnTestFTPConnection2.Name = "btnTestFTPConnection2"
        Me.btnTestFTPConnection2.Size = New System.Drawing.Size(156, 23)
        Me.btnTestFTPConnection2.TabIndex = 7
        Me.btnTestFTPConnection2.Text = "Test Connection"
        Me.btnTestFTPConnection2.UseVisualStyleBackColor = True
        '
        'txtFTPPassword2
        '
        Me.txtFTPPassword2.Location = New System.Drawing.Point(83, 94)
        Me.txtFTPPassword2.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFTPPassword2.Name = "txtFTPPassword2"
        Me.txtFTPPassword2.Size = New System.Drawing.Size(157, 20)
        Me.txtFTPPassword2.TabIndex = 6
        Me.txtFTPPassword2.UseSystemPasswordChar = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.LightGray
        Me.Label4.Location = New System.Drawing.Point(15, 96)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Password:"
        '
        'txtFTPUsername2
        '
        Me.txtFTPUsername2.Location = New System.Drawing.Point(83, 60)
        Me.txtFTPUsername2.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFTPUsername2.Name = "txtFTPUsername2"
        Me.txtFTPUsername2.Size = New System.Drawing.Size(157, 20)
        Me.txtFTPUsername2.TabIndex = 5
        '
        'lbFTPUsername2
        '
        Me.lbFTPUsername2.AutoSize = True
        Me.lbFTPUsername2.BackColor = System.Drawing.Color.Transparent
        Me.lbFTPUsername2.ForeColor = System.Drawing.Color.LightGray
        Me.lbFTPUsername2.Location = New System.Drawing.Point(15, 60)
        Me.lbFTPUsername2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbFTPUsername2.Name = "lbFTPUsername2"
        Me.lbFTPUsername2.Size = New System.Drawing.Size(61, 13)
        Me.lbFTPUsername2.TabIndex = 18
        Me.lbFTPUsername2.Text = "User name:"
        '
        'txtFTPServer2
        '
        Me.txtFTPServer2.Location = New System.Drawing.Point(83, 26)
        Me.txtFTPServer2.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFTPServer2.Name = "txtFTPServer2"
        Me.txtFTPServer2.Size = New System.Drawing.Size(157, 20)
        Me.txtFTPServer2.TabIndex = 4
        '
        'lbFTPServer2
        '
        Me.lbFTPServer2.AutoSize = True
        Me.lbFTPServer2.BackColor = System.Drawing.Color.Transparent
        Me.lbFTPServer2.ForeColor = System.Drawing.Color.LightGray
        Me.lbFTPServer2.Location = New System.Drawing.Point(15, 26)
        Me.lbFTPServer2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbFTPServer2.Name = "lbFTPServer2"
        Me.lbFTPServer2.Size = New System.Drawing.Size(64, 13)
        Me.lbFTPServer2.TabIndex = 16
        Me.lbFTPServer2.Text = "FTP Server:"
        '
        'FTPFrom2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.btnback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(563, 282)
        Me.Controls.Add(Me.grbFTP2)
        Me.Controls.Add(Me.grbFTPFrom)
        Me.Controls.Add(Me.lbFTPOptionsFrom2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FTPFrom2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FTP Server Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grbFTPFrom.ResumeLayout(False)
        Me.grbFTPFrom.PerformLayout()
        Me.grbFTP2.ResumeLayout(False)
        Me.grbFTP2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbFTPOptionsFrom2 As System.Windows.Forms.Label
    Friend WithEvents grbFTPFrom As System.Windows.Forms.GroupBox
    Friend WithEvents btnTestFTPConnectionFrom As System.Windows.Forms.Button
    Friend WithEvents txtFTPPasswordFrom As System.Windows.Forms.TextBox
    Friend WithEvents lbFTPPasswordFrom As System.Windows.Forms.Label
    Friend WithEvents txtFTPUsernameFrom As System.Windows.Forms.TextBox
    Friend WithEvents lbFTPUsernameFrom As System.Windows.Forms.Label
    Friend WithEvents txtFTPServerFrom As System.Windows.Forms.TextBox
    Friend WithEvents lbFTPServerFrom As System.Windows.Forms.Label
    Friend WithEvents grbFTP2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnTestFTPConnection2 As System.Windows.Forms.Button
    Friend WithEvents txtFTPPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFTPUsername2 As System.Windows.Forms.TextBox
    Friend WithEvents lbFTPUsername2 As System.Windows.Forms.Label
    Friend WithEvents txtFTPServer2 As System.Windows.Forms.TextBox
    Friend WithEvents lbFTPServer2 As System.Windows.Forms.Label
End Class
