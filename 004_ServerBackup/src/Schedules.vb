Imports System.Windows.Forms
Imports System.Collections

Public Class Schedules
    Implements System.Collections.ICollection
    Dim iIndex As Integer
    Private Const iMAX As Integer = 2000
    Private sAr(iMAX, iMAX) As String
    Public ReadOnly Property SchedulesArray() As String(,)
        Get
            Return sAr
        End Get
    End Property
    Public Sub New()
        iIndex = 0
    End Sub
    Public Sub Add(ByVal sItem As String, ByVal sSubItems As ArrayList)
        'this is an array that holds SchedulesInRunningTasks
        'it holds the name of backup set and all end-users that it going to backup
        'example sar(0,0) = BackupSet1 when no users are selected
        'example sar(0,0) = BackupSet1, sar(0,1) = User1, sar(0,2) = User3 when users are selected

        Dim i As Integer
        Dim itemUser As String
        ' A set already held keeps its row and its old items are dropped, so working out the
        ' next run again and again does not fill the array.
        Dim iRow As Integer = iIndex
        For i = 0 To iIndex - 1
            If sAr(i, 0) = sItem Then iRow = i : Exit For
        Next
        For i = 1 To sAr.GetUpperBound(1)
            sAr(iRow, i) = Nothing
        Next
        sAr(iRow, 0) = sItem
        If Not IsNothing(sSubItems) Then
            i = 1
            For Each itemUser In sSubItems
                sAr(iRow, i) = itemUser
                i += 1
            Next
        End If
        If iRow = iIndex Then iIndex += 1
    End Sub
    Public Function ExistsInRunningTasks(ByVal sValue As String, ByVal ar As ArrayList) As Object
        Dim i, j, l As Integer
        Dim item As String
        l = ar.Count
        Dim bResult As Boolean = False
        Dim iCount As Integer = 0
        For i = 0 To sAr.GetUpperBound(0)
            If sAr(i, 0) = sValue Then
                bResult = True
                If l > 0 Then
                    For Each item In ar
                        Dim bFound As Boolean = False
                        For j = 1 To sAr.GetUpperBound(1)
                            If sAr(i, j) = item Then bFound = True
                        Next
                        If Not bFound Then iCount += 1
                    Next
                End If
            End If
        Next
        If bResult And iCount = 0 Then Return True
        Return False
    End Function

    Public Function ExistsInRunningTasks(ByVal sValue1 As String, ByVal sValue2 As String) As Object
        'sValue1 = Backup set
        'sValue2 = End-User
        Dim i, j As Integer
        For i = 0 To sAr.GetUpperBound(0)
            If sAr(i, 0) = sValue1 Then
                For j = 1 To sAr.GetUpperBound(1)
                    ' A date matches the same moment written with or without seconds, as the
                    ' Next Run column shows it.
                    If sAr(i, j) = sValue2 OrElse (IsDate(sAr(i, j)) AndAlso IsDate(sValue2) AndAlso CDate(sAr(i, j)) = CDate(sValue2)) Then Return True
                Next
            End If
        Next
        Return False
    End Function
    Public Sub RemoveAtFirstDimension(ByVal sValue As String)
        'if backupset is unChecked then we have to remove it from the
        'two Dimensional string array 
        Dim i, j As Integer
        Dim args(iMAX, iMAX) As String
        For i = 0 To sAr.GetUpperBound(0)
            If sAr(i, 0) = sValue Then
                For j = 1 To sAr.GetUpperBound(1)
                    sAr(i, j) = ""
                Next
                sAr(i, 0) = ""
            Else
                args(i, 0) = sAr(i, 0)
                For j = 1 To sAr.GetUpperBound(1)
                    args(i, j) = sAr(i, j)
                Next
            End If
        Next
        sAr = args
    End Sub

    Public Sub RemoveAtSecondDimension(ByVal sValue1 As String, ByVal sValue2 As String)
        Dim j, k, l As Integer
        Dim ar As ArrayList
        ar = New ArrayList
        For j = 0 To sAr.GetUpperBound(0)
            If sAr(j, 0) = sValue1 Then
                For k = 1 To sAr.GetUpperBound(1)
                    If sAr(j, k) = sValue2 Then
                        sAr(j, k) = ""
                    Else
                        ar.Add(sAr(j, k))
                    End If
                Next
                For l = 1 To sAr.GetUpperBound(1)
                    If l - 1 < ar.Count Then
                        sAr(j, l) = ar.Item(l - 1)
                    Else
                        sAr(j, l) = ""
                    End If
                Next
                Return
            End If
        Next
    End Sub
    Public Sub Clear()
        Dim i, j As Integer
        iIndex = 0
        For i = 0 To sAr.GetUpperBound(0)
            sAr(i, 0) = ""
            For j = 1 To sAr.GetUpperBound(1)
                sAr(i, j) = ""
            Next
        Next
    End Sub
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count

        Get
            Return sAr.Length
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized

        Get

        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot

        Get

        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        Return sAr.GetEnumerator()

    End Function

End Class
