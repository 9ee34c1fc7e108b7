' Stand-in for the ListViewEx control library: ListViewExCtrl, a ListView whose cells can carry a
' list of values to pick from. Only the members that ServerBackup uses.
Imports System.Collections.Generic

Namespace ListViewEx

    ''' <summary>
    ''' A click on a cell given by AddComboBoxCell shows a drop-down list over the cell; the value
    ''' picked is written into that SubItem.
    ''' </summary>
    Public Class ListViewExCtrl
        Inherits ListView

        ' Keyed by the row itself, so the lists follow their rows when the view is sorted.
        Private dicComboCells As New Dictionary(Of ListViewItem, Dictionary(Of Integer, String()))
        Private WithEvents cbCell As New ComboBox
        Private liComboItem As ListViewItem
        Private iComboCol As Integer

        Public Sub New()
            cbCell.DropDownStyle = ComboBoxStyle.DropDownList
            cbCell.Visible = False
            Controls.Add(cbCell)
        End Sub

        Public Sub AddComboBoxCell(ByVal row As Integer, ByVal col As Integer, ByVal items() As String)
            Dim li As ListViewItem = Me.Items(row)
            If Not dicComboCells.ContainsKey(li) Then dicComboCells(li) = New Dictionary(Of Integer, String())
            dicComboCells(li)(col) = items
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button <> MouseButtons.Left Then Exit Sub
            Try
                Dim hit As ListViewHitTestInfo = HitTest(e.Location)
                If hit.Item Is Nothing OrElse hit.SubItem Is Nothing Then Exit Sub
                Dim iCol As Integer = hit.Item.SubItems.IndexOf(hit.SubItem)
                If Not dicComboCells.ContainsKey(hit.Item) OrElse Not dicComboCells(hit.Item).ContainsKey(iCol) Then Exit Sub

                liComboItem = hit.Item
                iComboCol = iCol
                cbCell.Items.Clear()
                For Each s As String In dicComboCells(hit.Item)(iCol)
                    If s IsNot Nothing AndAlso s.Trim <> "" Then cbCell.Items.Add(s)
                Next
                If cbCell.Items.Count = 0 Then Exit Sub
                cbCell.SelectedIndex = cbCell.Items.IndexOf(hit.SubItem.Text)
                cbCell.Bounds = New Rectangle(hit.SubItem.Bounds.Left, hit.SubItem.Bounds.Top, Columns(iCol).Width, hit.SubItem.Bounds.Height)
                cbCell.Visible = True
                cbCell.BringToFront()
                cbCell.Focus()
                cbCell.DroppedDown = True
            Catch ex As Exception
            End Try
        End Sub

        Private Sub cbCell_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cbCell.SelectionChangeCommitted
            Try
                If liComboItem IsNot Nothing AndAlso cbCell.SelectedIndex >= 0 Then
                    liComboItem.SubItems(iComboCol).Text = cbCell.Text
                End If
            Catch ex As Exception
            End Try
            cbCell.Visible = False
        End Sub

        Private Sub cbCell_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cbCell.Leave
            cbCell.Visible = False
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(ByVal e As ColumnWidthChangedEventArgs)
            cbCell.Visible = False
            MyBase.OnColumnWidthChanged(e)
        End Sub

    End Class

End Namespace
