' Buffers log lines in memory and writes them all to the log file in one pass when CloseLogFile
' runs, replacing any existing content with UTF-8 text.
Imports System.IO
Imports System.Text

Public Class logfile
    Private _LOG_FILENAME As String = ""
    Private sw As StreamWriter
    Private arLogFileValues As ArrayList
    Public ReadOnly Property LogFilename() As String
        Get
            Return _LOG_FILENAME
        End Get
    End Property
    Public Sub New(ByVal sLogFilename As String)
        _LOG_FILENAME = sLogFilename
        arLogFileValues = New ArrayList
        arLogFileValues.Clear()
    End Sub
    Public Sub Dispose()
        arLogFileValues.Clear()
        arLogFileValues = Nothing
    End Sub
    Public Function Write2LogFile(ByVal sValue As String) As Boolean
        Try
            ' A value equal to the last stored one is dropped, so writing a, a, b, a stores a, b,
            ' a; only immediate repeats are removed.
            If arLogFileValues.Count > 0 AndAlso arLogFileValues(arLogFileValues.Count - 1) = sValue Then
                'do nothing
            Else
                arLogFileValues.Add(sValue)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub CloseLogFile()
        Try
            sw = New StreamWriter(_LOG_FILENAME, False, Encoding.UTF8)
            For Each s As String In arLogFileValues
                sw.WriteLine(s)
            Next
            sw.Close()
            sw = Nothing
        Catch ex As Exception

        Finally
            ' Closes the writer if writing stopped partway.
            If sw IsNot Nothing Then
                sw.Close()
                sw = Nothing
            End If
        End Try
    End Sub
End Class
