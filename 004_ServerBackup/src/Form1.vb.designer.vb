Imports System.Management.ManagementObjectSearcher

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports LangSelector
Imports wulib


Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private Structure SHFILEINFO
        Dim hIcon As IntPtr
        Dim iIcon As Integer
        Dim dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

End Class

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class Form1

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ServerBackup.Form1", GetType(Form1).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property AddExistingTaskToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AddExistingTaskToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ClearTaskToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ClearTaskToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ContextMenuStrip1_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("ContextMenuStrip1.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property ContextMenuStripAutoWatch_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("ContextMenuStripAutoWatch.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property ContextMenuStripRun_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("ContextMenuStripRun.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property EditTaskToolStripMenuItem1_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EditTaskToolStripMenuItem1.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property EditTasToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EditTasToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ImageListFilePaths_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("ImageListFilePaths.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property MenuStrip1_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("MenuStrip1.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property MoveDownToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoveDownToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property MoveUpToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MoveUpToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property NewTaskToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NewTaskToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property NotifyIcon1_Icon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NotifyIcon1.Icon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Public Shared ReadOnly Property NotifyIcon1_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("NotifyIcon1.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property OpenFileDialog1_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("OpenFileDialog1.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property OpenTaskListToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OpenTaskListToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property RefreshToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RefreshToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property RemoveListToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemoveListToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property RemoveTaskToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RemoveTaskToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property RestoreByHistoryToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RestoreByHistoryToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property RestoreToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RestoreToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property RunAllNowToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RunAllNowToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property RunTaskNowToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RunTaskNowToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property SaveFileDialog1_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("SaveFileDialog1.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property SaveFileDialogExport2File_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("SaveFileDialogExport2File.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property SaveListAsToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SaveListAsToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property SaveToToolStripMenuItem1_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SaveToToolStripMenuItem1.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property StatusStrip1_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("StatusStrip1.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property StepBackupToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StepBackupToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property TimerCheck30DayTrial_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("TimerCheck30DayTrial.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property TimerDelLogFiles_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("TimerDelLogFiles.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property TimerRegisterAlert_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("TimerRegisterAlert.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property TimerReloadTasks_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("TimerReloadTasks.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property TimerRunBackup_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("TimerRunBackup.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStrip1_TrayLocation() As System.Drawing.Point
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStrip1.TrayLocation", resourceCulture)
                Return CType(obj, System.Drawing.Point)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButton2StepBackup_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButton2StepBackup.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonAbout_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonAbout.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonAddExistingTask_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonAddExistingTask.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonClearTasks_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonClearTasks.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonEditTask_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonEditTask.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonExit_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonExit.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonHowTo_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonHowTo.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonMoveDown_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonMoveDown.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonMoveUp_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonMoveUp.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonNewTask_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonNewTask.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonOpenTaskList_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonOpenTaskList.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonOptions_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonOptions.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonRefresh_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonRefresh.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonRemoveList_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonRemoveList.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonRemoveTask_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonRemoveTask.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonRestoreBackup_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonRestoreBackup.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonRestoreByHistory_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonRestoreByHistory.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonRunAllNow_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonRunAllNow.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonRunTaskNow_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonRunTaskNow.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonSaveListAs_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonSaveListAs.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonSaveTo_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonSaveTo.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ToolStripButtonViewLog_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ToolStripButtonViewLog.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Public Shared ReadOnly Property ViewLogToolStripMenuItem_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewLogToolStripMenuItem.Image", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

    End Class

End Namespace
