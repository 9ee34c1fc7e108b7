' Demonstrates code access security stack-walk modifiers for file access: each attribute-marked
' method (PermitOnly, Deny, unrestricted Deny) restricts which file permissions can be satisfied
' below its frame. It then calls a companion test method that builds a PermissionSet and calls
' Demand on it. A demand outside the restriction throws, and each test method catches the
' exception and prints its message, so the console shows which demands passed. The restriction
' holds only while the test method is reached through its marked method, because it lives on that
' caller's stack frame. The constructor stores a path and runs the PermitOnly sequence.
Imports System.IO
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.Policy


Public Class PermissionsClass
    ''' <summary>
    ''' Path handed to the constructor; it holds an empty string until New assigns it.
    ''' </summary>
    Dim sPath As String = ""

    Public Sub New(ByVal sSetPath As String)
        sPath = sSetPath
        ' Runs the PermitOnly demonstration during construction, so creating an instance writes
        ' console output.
        FileIOPermissionAttribute()
    End Sub 'New


    ''' <summary>
    ''' Calls PermitOnlyMethod and writes the message of any exception that escapes it to the
    ''' console instead of rethrowing.
    ''' </summary>
    Public Shared Sub FileIOPermissionAttribute()

        ' Test the PermitOnly method for the FileIOPermission attribute  
        Try
            PermitOnlyMethod()
        Catch e As Exception
            Console.WriteLine(e.Message.ToString)
        End Try

        Try
        Catch e As Exception
            Console.WriteLine(e.Message.ToString)
        End Try

        Try
        Catch e As Exception
            Console.WriteLine(e.Message.ToString)
        End Try

    End Sub 'FileIOPermissionAttribute 

#Region "PermitOnlyMethod"
    ' This method only permits certain operations on certain directories.  

    <FileIOPermission(SecurityAction.PermitOnly, All:="C:\PerfLogs\Admin"), _
     FileIOPermission(SecurityAction.PermitOnly, Write:="C:\Documents and Settings\All Users\Application Data\Microsoft"), _
     FileIOPermission(SecurityAction.PermitOnly, Append:="C:\Documents and Settings\All Users\Application Data"), _
     FileIOPermission(SecurityAction.PermitOnly, PathDiscovery:="C:\Documents and Settings\All Users"), _
     FileIOPermission(SecurityAction.PermitOnly, Read:="C:\")>  _
    Public Shared Sub PermitOnlyMethod()
        ' The five attributes are the only file permissions a demand below this frame can satisfy:
        ' All on the PerfLogs folder, Write, Append and PathDiscovery on nested All Users folders,
        ' and Read on the whole C drive. The lines printed here restate them.
        Console.WriteLine("Executing PermitOnlyMethod.")
        Console.WriteLine("PermitOnly the Read permission for drive C.")
        Console.WriteLine("PermitOnly the PathDiscovery permission for " & ControlChars.Lf & ControlChars.Tab & _
        "C:\Documents and Settings\All Users.")
        Console.WriteLine("PermitOnly the Append permission for " & ControlChars.Lf & ControlChars.Tab & _
        "C:\Documents and Settings\All Users\Application Data.")
        Console.WriteLine("PermitOnly the Write permission for  " & ControlChars.Lf & ControlChars.Tab & _
        "C:\Documents and Settings\All Users\Application Data\Microsoft.")
        Console.WriteLine("PermitOnly the All permission for " & ControlChars.Lf & ControlChars.Tab & "C:\PerfLogs\Admin")

        ' Must be called from here so the PermitOnly frame is on the stack when the test demands
        ' run.
        PermitOnlyTestMethod()
    End Sub 'PermitOnlyMethod 

    Public Shared Sub PermitOnlyTestMethod()
        Console.WriteLine("Executing PermitOnlyTestMethod.")
        Try
            ' Starts from an empty set so only the permissions added below are demanded.
            Dim myDemandPermissionSet As New PermissionSet(PermissionState.None)
            ' Write on C:\PerfLogs\Admin lies inside the All access permitted by the caller, so
            ' this first demand passes.
            myDemandPermissionSet.AddPermission(New FileIOPermission( _
                 FileIOPermissionAccess.Write, "C:\PerfLogs\Admin"))
            Console.WriteLine( _
            "Demanding permission to write '" & _
            "C:\Documents and Settings\All Users\Application Data\Microsoft\Network" & "\SomeFile'")

            ' Demand checks the set against the frames on the call stack, including the PermitOnly
            ' restriction of the calling method.
            myDemandPermissionSet.Demand()
            Console.WriteLine("Demand succeeded.")

            ' Try to demand Write permission for the root of the C drive.  
            ' This should fail because Write permission 

            ' is not permitted for the root level.  
            myDemandPermissionSet.AddPermission(New FileIOPermission( _
                 FileIOPermissionAccess.Write, "C:\"))
            ' AddPermission merges this Write on C:\ into the existing FileIOPermission, so the
            ' next demand covers both paths. Write on the root is outside the permitted set, which
            ' allows only Read there, so Demand throws and the catch prints the message.
            Console.WriteLine( _
            "Demanding permission to write to drive C.")
            myDemandPermissionSet.Demand()
        Catch e As Exception

            ' A failed demand ends the method here; the exception is not rethrown.
            Console.WriteLine("An exception was thrown because of a write demand: " & e.Message)

        End Try

    End Sub 'PermitOnlyTestMethod 
#End Region

#Region "DenyMethod"
    ' This method denies Write permission to "C:\Documents and Settings\All Users\Application Data\Microsoft\Network".  

    <FileIOPermission(SecurityAction.Deny, Write:="C:\Documents and Settings\All Users\Application Data\Microsoft\Network")> _
    Public Shared Sub DenyMethod()
        ' The Deny attribute removes only Write on the Network folder and anything beneath it for
        ' callees; other access is left to the normal grants.
        Console.WriteLine("Executing DenyMethod.")
        Console.WriteLine( _
        "Denied the Write permission for " & ControlChars.Lf & ControlChars.Tab & _
        "'C:\Documents and Settings\All Users\Application Data\Microsoft\Network'")
        ' Called from here so the Deny frame is on the stack during the demands.
        DenyTestMethod()
    End Sub 'DenyMethod 

    Public Shared Sub DenyTestMethod()
        Console.WriteLine("Executing DenyTestMethod.")
        Try
            ' Try to demand Read permission for a single file 
            ' in "C:\Documents and Settings\All Users\Application Data\Microsoft\Network".  
            Dim myDemandPermissionSet As New PermissionSet(PermissionState.None)
            ' Read on a file inside the denied folder is not covered by a Write denial, so this
            ' first demand succeeds.
            myDemandPermissionSet.AddPermission(New FileIOPermission( _
            FileIOPermissionAccess.Read, "C:\Documents and Settings\All Users\Application Data\Microsoft\Network\SomeFile"))
            Console.WriteLine( _
            "Demanding permission to read '" & _
            "C:\Documents and Settings\All Users\Application Data\Microsoft\Network" & "\SomeFile'")
            myDemandPermissionSet.Demand()
            Console.WriteLine("Demand succeeded.")

            ' Try to demand through the directory by adding write and append rights to the "Read" at the top of the method.  
            myDemandPermissionSet.AddPermission(New FileIOPermission( _
               FileIOPermissionAccess.Read Or FileIOPermissionAccess.Write Or FileIOPermissionAccess.Append, "C:\Documents and Settings\All Users\Application Data\Microsoft\Network\SomeFile"))
            ' The merged permission now includes Write and Append on the same file. Write falls
            ' under the denied folder, so the next Demand throws.
            Console.WriteLine("Demanding permission to Read, Write, and Append to '" & "C:\Documents and Settings\All Users\Application Data\Microsoft\Network" & "\SomeFile'")

            myDemandPermissionSet.Demand()
        Catch e As Exception
            Console.WriteLine( _
             "An exception was thrown because of a write demand: " & _
             e.Message)

        End Try
    End Sub 'DenyTestMethod 

#End Region
#Region "DenyAllMethod"
    ' This method denies all FileIOPermission to all objects.  

    <FileIOPermission(SecurityAction.Deny, Unrestricted:=True)> _
    Public Shared Sub DenyAllMethod()
        Console.WriteLine("Executing DenyAllMethod.")
        Console.WriteLine("Denied all FileIOPermissions")
        ' The unrestricted Deny refuses every FileIOPermission to callees, so any file demand made
        ' in DenyAllTestMethod fails.
        DenyAllTestMethod()
    End Sub 'DenyAllMethod 

    Public Shared Sub DenyAllTestMethod()
        Console.WriteLine("Executing DenyAllTestMethod.")
        Try
            ' Try to demand access.  
            Dim myDemandPermissionSet As New PermissionSet(PermissionState.None)
            ' Even Read on C:\ is covered by the unrestricted denial when reached through
            ' DenyAllMethod, so Demand throws and only the catch message follows.
            myDemandPermissionSet.AddPermission(New FileIOPermission( _
             FileIOPermissionAccess.Read, "C:\"))
            Console.WriteLine("Demanding permission to read 'C:\'")
            myDemandPermissionSet.Demand()
        Catch e As Exception
            Console.WriteLine( _
            "An exception was thrown because of a read demand: " & _
            e.Message)
        End Try
    End Sub 'DenyAllTestMethod 
#End Region

End Class
