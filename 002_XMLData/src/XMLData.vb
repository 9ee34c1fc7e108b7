' Keeps the state of one backup in an XML file named after a GUID. CreateXML writes a single chain
' of nested elements, and each element holds its value as text placed ahead of its child. The
' read, append and reset methods find those elements with slash paths that follow this nesting.
' Each of them loads the whole file and saves it again, so no document is kept between calls. The
' Data element collects entries separated by DELIMITER_FILES, and XMLDataCount counts them.
Imports System.Xml

Public Class XMLData

    ''' <summary>
    ''' Separator placed between entries appended to the Data element; XMLDataCount splits on it.
    ''' </summary>
    Public Const DELIMITER_FILES As String = "!$)($!"

    ''' <summary>
    ''' XML directory path
    ''' </summary>
    Dim sXMLDirPath As String = ""

    ''' <summary>
    ''' Reading/Writing new line string to the XML file
    ''' </summary>
    Dim sNewLine As String = ""

    ''' <summary>
    ''' Get Read Only NewLine value
    ''' </summary>
    Public ReadOnly Property NewLine() As String
        Get
            ' Holds the last sData that AddXMLData appended to a node it found; empty until then.
            Return sNewLine
        End Get
    End Property

    ''' <summary>
    ''' Class constuctor
    ''' </summary>
    ''' <param name="sXMLDir">XML directory path</param>
    Public Sub New(ByVal sXMLDir As String)

        ' Only CreateXML uses this directory; the other methods take full file paths.
        sXMLDirPath = sXMLDir

    End Sub

    Public Sub CreateXML(ByVal sFilename As String, ByVal sVersion As String, ByVal sGuid As String,
                         ByVal sLastBackupDate As String, ByVal sBackupFileNames As String)

        Try
            Dim settings As XmlWriterSettings = New XmlWriterSettings()

            settings.Indent = True
            settings.IndentChars = ("    ")
            settings.Encoding = System.Text.Encoding.UTF8

            'directory + guid save xml file
            Dim sXMLFilepath As String = sXMLDirPath + "\" + sGuid.ToUpper + ".xml"

            ' Target is the directory, a backslash, the upper-cased GUID and ".xml"; an existing
            ' file there is overwritten.
            Using writer As XmlWriter = XmlWriter.Create(sXMLFilepath, settings)

                writer.WriteStartElement("QuabeLix32-ServerBackup")
                writer.WriteString(String.Format("Version {0}", My.Application.Info.Version.ToString))

                ' Each element starts before its parent closes, so File, Guid, LastBackupDate,
                ' BackupFileNames and Data nest one inside another, each after its parent's text;
                ' the read paths in this class depend on that chain.
                writer.WriteStartElement("File")
                writer.WriteString(System.IO.Path.GetFileName(sFilename))

                writer.WriteStartElement("Guid")
                writer.WriteString(sGuid)

                writer.WriteStartElement("LastBackupDate")
                writer.WriteString(sLastBackupDate)

                writer.WriteStartElement("BackupFileNames")
                writer.WriteString(sBackupFileNames)

                writer.WriteStartElement("Data")
                writer.WriteString("")
                writer.WriteEndElement()

                ' These five calls plus the one above close the six open elements from the
                ' innermost outward.
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.Flush()


            End Using
        Catch ex As Exception
            Throw

        End Try
    End Sub


#Region "Update Read/Write Methods"

    ''' <summary>
    ''' Reset XML file node value
    ''' </summary>
    ''' <param name="sXMLFile">XML file</param>
    ''' <param name="sNode2ResetData">Node to reset</param>
    Public Sub ResetXMLData(ByVal sXMLFile As String, ByVal sNode2ResetData As String)
        Try
            Dim root As XmlNode
            Dim myDoc As New XmlDocument
            myDoc.XmlResolver = Nothing

            myDoc.Load(sXMLFile)
            ' If the node is not found the file is still saved unchanged; any load or save failure
            ' is swallowed.
            root = myDoc.SelectSingleNode(sNode2ResetData)

            If Not root Is Nothing Then
                root.InnerText = ""
            End If
            myDoc.Save(sXMLFile)
            myDoc = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Confirm GUID and Files names in the XML file
    ''' </summary>
    ''' <param name="sXMLFile">XML file</param>
    ''' <param name="sNodeFile">File name node</param>
    ''' <param name="sNodeGuid">Guid node</param>
    Public Function ConfirmXMLFile(ByVal sXMLFile As String, ByVal sNodeFile As String, ByVal sNodeGuid As String) As Boolean
        Try
            If System.IO.File.Exists(sXMLFile) = True Then
                Dim sReadFile As String = ""
                Dim sReadGuid As String = ""
                ' File holds only the name part that CreateXML wrote, so sNodeFile must be a bare
                ' file name to match.
                sReadFile = ReadXMLData(sXMLFile, "QuabeLix32-ServerBackup/File")
                sReadGuid = ReadXMLData(sXMLFile, "QuabeLix32-ServerBackup/File/Guid")

                If sNodeFile = sReadFile And sNodeGuid = sReadGuid Then
                    Return True
                End If
            End If
        Catch ex As Exception

        End Try
        ' A missing file, a mismatch or any read error all end here as False.
        Return False
    End Function

    ''' <summary>
    ''' Add new data to node
    ''' </summary>
    ''' <param name="sXMLFile">XML file</param>
    ''' <param name="sNodeData">Node to read</param>
    ''' <param name="sData">New data</param>
    Public Sub AddXMLData(ByVal sXMLFile As String, ByVal sNodeData As String, ByVal sData As String)
        Try
            Dim root As XmlNode
            Dim myDoc As New XmlDocument
            myDoc.XmlResolver = Nothing

            myDoc.Load(sXMLFile)
            root = myDoc.SelectSingleNode(sNodeData)

            If Not root Is Nothing Then
                ' The InnerText getter joins all descendant text and the setter replaces the
                ' children with one text node, so this keeps nested elements only when appending
                ' to a leaf such as Data.
                root.InnerText &= sData
                sNewLine = sData
            End If
            myDoc.Save(sXMLFile)
            myDoc = Nothing
        Catch ex As Exception
            ' Unlike ResetXMLData, failures reach the caller.
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Read node data
    ''' </summary>
    ''' <param name="sXMLFile">XML file</param>   
    ''' <param name="sNodeData">Node to read data</param>
    ''' <returns>Return string</returns>
    Public Function ReadXMLData(ByVal sXMLFile As String, ByVal sNodeData As String) As String
        Dim sFileName As String = ""
        Try

            If System.IO.File.Exists(sXMLFile) = False Then Return ""

            Dim myNode As XmlNode
            Dim myDoc As New XmlDocument
            myDoc.XmlResolver = Nothing
            myDoc.Load(sXMLFile)
            myNode = myDoc.SelectSingleNode(sNodeData)

            ' FirstChild is the text written before any child element, so this returns only the
            ' node's own value; a missing node throws, and the catch turns that into an empty
            ' result.
            If Not IsNothing(myNode.FirstChild) Then
                sFileName = myNode.FirstChild.InnerText
            End If

            myDoc = Nothing
        Catch ex As Exception

        End Try
        Return sFileName
    End Function

    Public Function XMLDataCount(ByVal sXMLFile As String) As Long

        Dim lLastFolder As Long = 0

        Try
            Dim sArrray() As String
            Dim sList As String = ReadXMLData(sXMLFile, "QuabeLix32-ServerBackup/File/Guid/LastBackupDate/BackupFileNames/Data")

            ' Example: "a", delimiter, "b", delimiter splits into three pieces and gives 2, while
            ' an empty list gives one empty piece and 0, so the result counts delimiters.
            sArrray = Split(sList, DELIMITER_FILES)

            If Not IsNothing(sArrray) Then
                If sArrray.Length > 0 Then

                    lLastFolder = sArrray.Length - 1

                End If
            End If
        Catch ex As Exception

        End Try
        Return lLastFolder
    End Function

#End Region

End Class
