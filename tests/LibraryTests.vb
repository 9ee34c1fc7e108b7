Imports System.Drawing
Imports System.Windows.Forms

Public Class LibraryTests

    ''' <summary>
    ''' Each call makes a new folder under the temp path, named with a hyphen-free GUID, so no test
    ''' sees files from another.
    ''' </summary>
    Private Function NewTempDir() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "sbtest_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

#Region "002_XMLData"

    <Fact>
    Public Sub XMLData_CreateAddCountReadReset()
        Dim sDir As String = NewTempDir()
        Dim sGuid As String = Guid.NewGuid.ToString
        Dim sDataNode As String = "QuabeLix32-ServerBackup/File/Guid/LastBackupDate/BackupFileNames/Data"
        Dim objXML As New XMLData.XMLData(sDir)
        ' The XML file lands in the folder given to the constructor and is named by the
        ' upper-cased GUID plus .xml, which is how the next line builds its path.
        objXML.CreateXML("C:\Tasks\MyTask.sbt", "1.0", sGuid, "2026-12-01", "a.sbf")

        Dim sXMLFile As String = Path.Combine(sDir, sGuid.ToUpper & ".xml")
        Assert.True(File.Exists(sXMLFile))
        ' The check passes with only the task's file name, though CreateXML was given a full path.
        Assert.True(objXML.ConfirmXMLFile(sXMLFile, "MyTask.sbt", sGuid))

        ' Each added value carries the file delimiter; after two adds the count is 2 and NewLine
        ' holds the last value added.
        objXML.AddXMLData(sXMLFile, sDataNode, "c:\one" & XMLData.XMLData.DELIMITER_FILES)
        objXML.AddXMLData(sXMLFile, sDataNode, "c:\two" & XMLData.XMLData.DELIMITER_FILES)
        Assert.Equal(2L, objXML.XMLDataCount(sXMLFile))
        Assert.Equal("c:\two" & XMLData.XMLData.DELIMITER_FILES, objXML.NewLine)
        Assert.Equal("2026-12-01", objXML.ReadXMLData(sXMLFile, "QuabeLix32-ServerBackup/File/Guid/LastBackupDate"))

        ' Resetting empties the data entries but leaves a.sbf, the backup file name written at
        ' creation, in its parent node.
        objXML.ResetXMLData(sXMLFile, sDataNode)
        Assert.Equal(0L, objXML.XMLDataCount(sXMLFile))
        Assert.Equal("a.sbf", objXML.ReadXMLData(sXMLFile, "QuabeLix32-ServerBackup/File/Guid/LastBackupDate/BackupFileNames"))
    End Sub

    <Fact>
    Public Sub XMLData_MissingFileAndNodeReadEmpty()
        Dim sDir As String = NewTempDir()
        Dim sGuid As String = Guid.NewGuid.ToString
        Dim objXML As New XMLData.XMLData(sDir)
        ' A file that does not exist reads as an empty string, counts 0 and fails the check, with
        ' no exception.
        Assert.Equal("", objXML.ReadXMLData(Path.Combine(sDir, "none.xml"), "QuabeLix32-ServerBackup/File"))
        Assert.Equal(0L, objXML.XMLDataCount(Path.Combine(sDir, "none.xml")))
        Assert.False(objXML.ConfirmXMLFile(Path.Combine(sDir, "none.xml"), "a", sGuid))

        objXML.CreateXML("MyTask.sbt", "1.0", sGuid, "", "")
        Dim sXMLFile As String = Path.Combine(sDir, sGuid.ToUpper & ".xml")
        Assert.Equal("", objXML.ReadXMLData(sXMLFile, "QuabeLix32-ServerBackup/NoSuchNode"))
        ' A matching GUID is not enough: a different task name fails the check.
        Assert.False(objXML.ConfirmXMLFile(sXMLFile, "Other.sbt", sGuid))
    End Sub

#End Region

#Region "001_LangSelector"

    <Fact>
    Public Sub LangSelect_ReadsItemsOfFormFile()
        Dim sDir As String = NewTempDir()
        Directory.CreateDirectory(Path.Combine(sDir, "TH"))
        ' The blank line is dropped and the spaces around the last line are trimmed, which leaves
        ' 2 items.
        File.WriteAllLines(Path.Combine(sDir, "TH", "Form1.lng"), New String() {"Label1=Hello", "", "  Button=OK  "})
        Dim frmTest As New Form
        frmTest.Name = "Form1"

        ' The file read is the language folder under the base folder, then the form's Name plus
        ' .lng: here sDir\TH\Form1.lng.
        Dim objLang As New LangSelector.LangSelect("TH", sDir, frmTest)
        Dim alItems As ArrayList = objLang.GetLangItems()

        Assert.Equal(2, alItems.Count)
        Assert.Equal("Label1=Hello", alItems(0))
        Assert.Equal("Button=OK", alItems(1))

        ' Applied to the form: a text keeps its own "=", and a line without one is passed over.
        File.WriteAllLines(Path.Combine(sDir, "TH", "Form2.lng"), New String() {"Label", "Label1=a=b"})
        Dim lblTest As New Label With {.Name = "Label1"}
        ' Renaming the form before ApplyFormLang makes it read Form2.lng, so the form's name is
        ' taken when the language is applied, not in the constructor.
        frmTest.Name = "Form2"
        frmTest.Controls.Add(lblTest)
        objLang.ApplyFormLang()
        Assert.Equal("a=b", lblTest.Text)
    End Sub

    <Fact>
    Public Sub LangSelect_MissingFileGivesNothing()
        Dim sDir As String = NewTempDir()
        Dim frmTest As New Form
        frmTest.Name = "Form1"
        ' With no file for the form the result is Nothing, not an empty list.
        Assert.Null(New LangSelector.LangSelect("EN", sDir, frmTest).GetLangItems())
    End Sub

#End Region

#Region "003_RegIcon"

    <Fact>
    Public Sub RegistryDefaultIcon_UnknownExtGivesDefaultIcon()
        Dim sDir As String = NewTempDir()
        Dim sIconFile As String = Path.Combine(sDir, "default.ico")
        Using fs As New FileStream(sIconFile, FileMode.Create)
            SystemIcons.Application.Save(fs)
        End Using

        Dim rdIcon As New RegIcon.RegistryDefaultIcon
        rdIcon.DefaultIconPath = sIconFile
        ' A random suffix gives an extension with no registry entry, so an icon as wide as the
        ' saved application icon shows that DefaultIconPath was loaded.
        Dim icoResult As Icon = rdIcon.GetIcon("nosuchext" & Guid.NewGuid.ToString("N"))

        Assert.NotNull(icoResult)
        Assert.Equal(SystemIcons.Application.Width, icoResult.Width)
    End Sub

#End Region

End Class
