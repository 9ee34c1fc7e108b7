Partial Class Explorer1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ImageListBig As ImageList
    Friend WithEvents ImageListSmall As ImageList
    Friend WithEvents ImageListMedium As ImageList
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel

    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonAddTask2TaskList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView As ExpTreeLib.ExpTree
    Friend WithEvents lbBackupDir As System.Windows.Forms.Label
    Friend WithEvents ListView As System.Windows.Forms.ListView
    Friend WithEvents lbTaskName As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbRunTaskAt As System.Windows.Forms.Label
    Friend WithEvents ToolStripButtonSaveTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddTask2TaskListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonOpenTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenTaskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveTaskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageTask As System.Windows.Forms.TabPage
    Friend WithEvents cbTaskEnabled As System.Windows.Forms.ComboBox
    Friend WithEvents lbEnableTask As System.Windows.Forms.Label
    Friend WithEvents txtTaskName As System.Windows.Forms.TextBox
    Friend WithEvents LabelTaskName As System.Windows.Forms.Label
    Friend WithEvents TabPageAutoDelete As System.Windows.Forms.TabPage
    Friend WithEvents chkOnErrorAbortDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkDelWhenFinished As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageCompression As System.Windows.Forms.TabPage
    Friend WithEvents rbUseCompression As System.Windows.Forms.RadioButton
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonSaveTaskAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveTaskAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
