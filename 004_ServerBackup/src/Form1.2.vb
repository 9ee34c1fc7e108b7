Imports wyDay.Controls
Imports System.Threading
Imports Ionic.Zip
Imports System.Math
Imports Microsoft.Win32
Imports System.Management
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32.TaskScheduler

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

End Class
