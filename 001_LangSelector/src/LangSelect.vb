' Loads a language file for one form and sets control captions from its "key=value" lines.
' ApplyFormLang calls GetLangItems, which returns the trimmed non-empty lines of the file, or
' Nothing if the folder or file is missing or reading fails. dispose clears the fields.
Imports System.IO
Imports System.Windows.Forms

Public Class LangSelect

    Private _sLangCode As String = "" 'Ex. EN, TH, FL... 
    Private _sLangPath As String = "" 'Ex. C:\xxxxx\xxx\Lang
    Private _formName As Windows.Forms.Form = Nothing 'Ex.Form1

    Public Sub New(ByVal sLangCode As String, ByVal sLangPath As String, ByVal formName As Windows.Forms.Form)

        _sLangCode = sLangCode
        _formName = formName
        _sLangPath = sLangPath

    End Sub

    Public Function GetLangItems() As ArrayList
        Dim alLangList As ArrayList = Nothing
        Try

            Dim strPath As String = _sLangPath & "\" & _sLangCode
            ' With path C:\Lang, code TH and form Form1, this gives C:\Lang\TH\Form1.lng.
            Dim strFilePath As String = _sLangPath & "\" & _sLangCode & "\" & _formName.Name & ".lng"

            If IO.Directory.Exists(strPath) AndAlso IO.File.Exists(strFilePath) Then

                alLangList = New ArrayList

                Dim srRead As StreamReader = New StreamReader(strFilePath)
                ' The line is read before EndOfStream is checked, so in an empty file the ReadLine
                ' result is Nothing, Trim makes it "", and nothing is added.
                Do
                    Dim line As String = srRead.ReadLine

                    line = Trim(line)
                    If line <> "" Then
                        alLangList.Add(line)
                    End If

                Loop Until srRead.EndOfStream
                srRead.Close()
                srRead.Dispose()
                srRead = Nothing

            End If

        Catch ex As Exception
            Return Nothing
        End Try
        Return alLangList
    End Function

    Public Sub ApplyFormLang()
        Try

            Dim alLangList As ArrayList = GetLangItems()
            Dim itemName() As String

            If IsNothing(alLangList) = False AndAlso alLangList.Count > 0 Then
                For Each item As String In alLangList

                    ' The split happens only at the first "=", so a caption can itself contain
                    ' "=".
                    itemName = Split(item, "=", 2)
                    If itemName.Length < 2 Then Continue For
                    For Each frmControl As Windows.Forms.Control In _formName.Controls

                        ' The key matches any part of the control name, ignoring case, so "btn"
                        ' sets both btnOK and btnCancel. Only the form's direct child controls are
                        ' searched.
                        If InStr(frmControl.Name.ToUpper, itemName(0).ToUpper) > 0 Then
                            frmControl.Text = itemName(1)
                        End If

                    Next
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub dispose()
        _sLangCode = "" 'Ex. EN, TH, FL... 
        _sLangPath = "" 'Ex. C:\xxxxx\xxx\Lang
        _formName = Nothing 'Ex.Form1
    End Sub

End Class
