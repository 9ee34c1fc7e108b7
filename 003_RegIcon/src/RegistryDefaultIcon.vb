' Finds the icon Windows associates with a file extension by following HKEY_CLASSES_ROOT from the
' extension key to its class key and that key's DefaultIcon value, which is split into a file path
' and an icon index and passed to shell32's ExtractIcon. When the lookup fails, GetIcon falls back
' to the file in DefaultIconPath, and GetIconNew and AddIconByExt fall back to icon 0 of
' Shell32.dll. GetIconNew also uses bundled images for zip, rar and gz. AddIconByExt fills
' ImageLists and records each extension in ExtArray so that a repeated extension reuses its image.
' Every extracted handle is cloned into a managed Icon and then destroyed.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms

Public Class RegistryDefaultIcon
    Dim _RegistryDefaultIcon As String
    ''' <summary>
    ''' Extensions added by AddIconByExt, in the order their images were appended, so a position
    ''' here doubles as an image index.
    ''' </summary>
    Public ExtArray As New ArrayList

    Public Property DefaultIconPath() As String
        Get
            Return _RegistryDefaultIcon
        End Get
        Set(ByVal Value As String)
            _RegistryDefaultIcon = Value
        End Set
    End Property

#Region "通过文件获取其默认图标"

    ''' <summary>
    ''' type is the extension without its dot. Any failure along the registry chain, including a
    ''' missing key read as Nothing, ends in the outer Catch, which loads the icon file at
    ''' DefaultIconPath instead.
    ''' </summary>
    Public Function GetIcon(ByVal type As String) As Icon
        Try
            Dim IconIndex As Integer
            Dim File As String

            Dim rs As RegistryKey
            rs = Registry.ClassesRoot.OpenSubKey("." & type, False)
            Dim progId As Object = rs.GetValue("")
            rs.Close()
            Dim rsType As RegistryKey = Registry.ClassesRoot.OpenSubKey(progId, False)
            rs = rsType.OpenSubKey("DefaultIcon")
            rsType.Close()

            If rs IsNot Nothing Then
                Try
                    ' For C:\app.exe,2 this gives File = C:\app.exe and IconIndex = 2. With no
                    ' comma, InStr returns 0, the length becomes -1, Mid throws, and
                    ' DefaultIconPath is used.
                    File = Mid(rs.GetValue("").ToString(), 1, InStr(rs.GetValue("").ToString(), ",") - 1)
                    IconIndex = Mid(rs.GetValue("").ToString(), InStr(rs.GetValue("").ToString(), ",") + 1)
                Finally
                    rs.Close()
                End Try
                Dim sm As IntPtr = ExtractIcon(Process.GetCurrentProcess().Handle, File, IconIndex)
                Dim objicon As Icon
                ' Cloning before DestroyIcon gives the caller an Icon that no longer depends on
                ' the released handle.
                objicon = CType(Icon.FromHandle(sm).Clone(), Icon)
                DestroyIcon(sm)
                Return objicon
            Else
                Return New System.Drawing.Icon(_RegistryDefaultIcon)
            End If

        Catch ex As Exception
            Return New System.Drawing.Icon(_RegistryDefaultIcon)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same lookup as GetIcon through ReadKeyValue, but any exception returns the first
    ''' icon of Shell32.dll instead.
    ''' </summary>
    Public Function GetIconNew(ByVal sExt As String) As Icon
        Try
            Dim strPath As String = ReadKeyValue(Microsoft.Win32.Registry.ClassesRoot, "." & sExt)
            Using typeKey As RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(strPath)
                strPath = ReadKeyValue(typeKey, "DefaultIcon")
            End Using
            Dim index As Integer
            ' A value without a comma is read as a whole file with index 0, except for zip, rar
            ' and gz (any case), which load icons from the images folder beside the application.
            If InStr(strPath, ",") <= 0 Then
                If sExt.ToUpper() = "ZIP" Then
                    Dim ZipIcon As Icon = Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\zip.ico")
                    Return ZipIcon
                ElseIf sExt.ToUpper() = "RAR" Then
                    Dim RarIcon As Icon = Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\rar.ico")
                    Return RarIcon
                ElseIf sExt.ToUpper() = "GZ" Then
                    Dim GzIcon As Icon = Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\Gz.ico")
                    Return GzIcon
                End If
            Else
                ' C:\app.exe,3 yields index 3 and path C:\app.exe. A non-numeric index makes the
                ' conversion throw, so the Catch takes over.
                index = strPath.Split(",")(1)
                strPath = strPath.Split(",")(0)
            End If

            Dim sm As IntPtr = ExtractIcon(IntPtr.Zero, strPath, index)
            Dim objicon As Icon
            objicon = CType(Icon.FromHandle(sm).Clone(), Icon)
            DestroyIcon(sm)
            Return objicon
        Catch
            Dim strPath As String = "Shell32.dll"
            Dim index As Integer = 0
            Dim sm As IntPtr = ExtractIcon(IntPtr.Zero, strPath, index)
            Dim objicon As Icon
            objicon = CType(Icon.FromHandle(sm).Clone(), Icon)
            DestroyIcon(sm)
            Return objicon
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Ext is looked up as given, so it must include its leading dot. A repeated extension returns
    ''' its ExtArray position, which equals its image index only while every image in SmallImageList
    ''' was added here in step with ExtArray.
    ''' </summary>
    Public Function AddIconByExt(ByVal Ext As String, ByRef SmallImageList As ImageList, Optional ByVal LargeImageList As ImageList = Nothing) As Integer
        If ExtArray.IndexOf(Ext) >= 0 Then Return ExtArray.IndexOf(Ext)
        Dim sm As IntPtr
        Dim IconIndex As Integer
        Dim File As String
        Try
            File = ReadKeyValue(Microsoft.Win32.Registry.ClassesRoot, Ext)
            Using typeKey As RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(File)
                File = ReadKeyValue(typeKey, "DefaultIcon")
            End Using
            ' Without a comma the array has one element, so array(1) throws and the Shell32.dll
            ' icon is used.
            Dim array() As String = File.Split(CChar(","))
            IconIndex = CInt(array(1))
            File = array(0)
            sm = ExtractIcon(IntPtr.Zero, File, IconIndex)
            SmallImageList.Images.Add(Icon.FromHandle(sm))
            If LargeImageList IsNot Nothing Then LargeImageList.Images.Add(Icon.FromHandle(sm))
        Catch
            File = "Shell32.dll"
            IconIndex = 0
            sm = ExtractIcon(IntPtr.Zero, File, IconIndex)
            SmallImageList.Images.Add(Icon.FromHandle(sm))
            If LargeImageList IsNot Nothing Then LargeImageList.Images.Add(Icon.FromHandle(sm))
        End Try
        DestroyIcon(sm)
        ' The extension is recorded only after its image is added, so the ExtArray position and
        ' the image index advance together.
        ExtArray.Add(Ext)
        Return SmallImageList.Images.Count - 1
    End Function

#Region " Fields "
    ' Array to store the handles.
    Private m_hIcons() As Integer

#End Region

#Region " Methods "

    ''' <summary>
    ''' Calls passing an IntPtr, as every call in this class does, bind to this DestroyIcon rather
    ''' than to the Integer declaration below.
    ''' </summary>
    <DllImport("shell32.dll", CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function ExtractIcon(ByVal hIcon As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr
    End Function
    <DllImport("user32", CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Private Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, ByVal _
    nIconIndex As Integer, ByRef phiconLarge As Integer, ByRef phiconSmall _
    As Integer, ByVal nIcons As Integer) As Integer

    Private Declare Function DrawIconEx Lib "user32" (ByVal hdc As Integer, ByVal xLeft As Integer, _
    ByVal yTop As Integer, ByVal hIcon As IntPtr, ByVal cxWidth As Integer, _
    ByVal cyWidth As Integer, ByVal istepIfAniCur As Integer, ByVal _
    hbrFlickerFreeDraw As Integer, ByVal diFlags As Integer) As Integer

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As Integer) As Integer

    ''' <summary>
    ''' A missing subkey leaves key as Nothing, so GetValue throws; each caller relies on its own
    ''' Catch for that case.
    ''' </summary>
    Private Shared Function ReadKeyValue(ByVal parent As RegistryKey, ByVal name As String) As Object
        Using key As RegistryKey = parent.OpenSubKey(name)
            Return key.GetValue("")
        End Using
    End Function

    ' Takes a filepath to an exe or dll and returns an array of Icons.
    Public Function ExtractIcons(ByVal filePath As String, ByVal hInst As IntPtr) As Icon()

        ' The array holding the Icons
        Dim Icons() As Icon
        Try

            ' Get the total number of icons in the file passing -1 as the index.
            Dim totalIcons As Integer = ExtractIconEx(filePath, -1, 0, 0, 0)

            ' A file with no icons throws here, and the empty Catch turns this and any other
            ' failure into a Nothing result.
            If totalIcons = 0 Then
                Throw New Exception("No icons found in " & filePath)

            Else

                ' Resize the arrays.
                totalIcons -= 1
                ' For 3 icons, totalIcons becomes 2, and ReDim(2) gives both arrays the slots 0 to
                ' 2.
                ReDim m_hIcons(totalIcons)
                ReDim Icons(totalIcons)

                ' Loop thru the file extracting each icon.
                Dim iconIndex As Integer
                For iconIndex = 0 To totalIcons

                    m_hIcons(iconIndex) = CType(ExtractIcon(hInst, filePath, iconIndex), IntPtr)

                    ' Create new GDI+ icon from the handle.
                    Dim ptr As New IntPtr(m_hIcons(iconIndex))
                    ' A slot whose extraction returned no handle stays Nothing.
                    If Not ptr.Equals(IntPtr.Zero) Then
                        Icons(iconIndex) = CType(Icon.FromHandle(ptr).Clone(), Icon)
                        DestroyIcon(ptr)
                    End If
                Next

                Return Icons

            End If

        Catch e As Exception

        End Try

    End Function

#End Region

End Class
