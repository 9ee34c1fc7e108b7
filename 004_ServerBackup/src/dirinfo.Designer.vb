<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dirinfo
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dirinfo))
        Me.lvInfo = New System.Windows.Forms.ListView
        Me.ImageListSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.txtFullPath = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'lvInfo
        '
        Me.lvInfo.FullRowSelect = True
        Me.lvInfo.Location = New System.Drawing.Point(2, 32)
        Me.lvInfo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lvInfo.MultiSelect = False
        Me.lvInfo.Name = "lvInfo"
        Me.lvInfo.Size = New System.Drawing.Size(428, 205)
        Me.lvInfo.TabIndex = 0
        Me.lvInfo.UseCompatibleStateImageBehavior = False
        Me.lvInfo.View = System.Windows.Forms.View.Details
        '
        'ImageListSmall
        '
        Me.ImageListSmall.ImageStream = CType(resources.GetObject("ImageListSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListSmall.Images.SetKeyName(0, "")
        Me.ImageListSmall.Images.SetKeyName(1, "")
        Me.ImageListSmall.Images.SetKeyName(2, "")
        Me.ImageListSmall.Images.SetKeyName(3, "")
        Me.ImageListSmall.Images.SetKeyName(4, "wi0063-16.ico")
        Me.ImageListSmall.Images.SetKeyName(5, "wi0063-24.ico")
        Me.ImageListSmall.Images.SetKeyName(6, "wi0126-16.ico")
        Me.ImageListSmall.Images.SetKeyName(7, "wi0126-24.ico")
        Me.ImageListSmall.Images.SetKeyName(8, "wi0124-16.ico")
        Me.ImageListSmall.Images.SetKeyName(9, "wi0124-24.ico")
        Me.ImageListSmall.Images.SetKeyName(10, "wi0124-32.ico")
        '
        'txtFullPath
        '
        Me.txtFullPath.Location = New System.Drawing.Point(2, 1)
        Me.txtFullPath.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtFullPath.Name = "txtFullPath"
        Me.txtFullPath.Size = New System.Drawing.Size(428, 30)
        Me.txtFullPath.TabIndex = 1
        Me.txtFullPath.Text = ""
        '
        'dirinfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 238)
        Me.Controls.Add(Me.txtFullPath)
        Me.Controls.Add(Me.lvInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dirinfo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Directory Info"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvInfo As System.Windows.Forms.ListView
    Friend WithEvents ImageListSmall As System.Windows.Forms.ImageList
    Friend WithEvents txtFullPath As System.Windows.Forms.RichTextBox
End Class
