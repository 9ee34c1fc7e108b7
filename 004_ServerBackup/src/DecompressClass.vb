' Decompresses one GZip file by streaming it through a GZipStream into a new file beside it, named
' without the last extension.
Imports System.IO
Imports System.IO.Compression

Public Class DecompressClass

    Private Sub Decompress(ByVal fi As FileInfo)
        Using inFile As FileStream = fi.OpenRead()
            Dim curFile As String = fi.FullName
            ' The extension length is cut from the full path, so "C:\b\log.txt.gz" with Extension
            ' ".gz" becomes "C:\b\log.txt".
            Dim origName As String = curFile.Remove(curFile.Length - fi.Extension.Length)
            Using outFile As FileStream = File.Create(origName)
                Using decompressStream As GZipStream = New GZipStream(inFile, CompressionMode.Decompress)
                    decompressStream.CopyTo(outFile)
                    Console.WriteLine("Decompressed: {0}", fi.Name)
                End Using
            End Using
        End Using
    End Sub

End Class
