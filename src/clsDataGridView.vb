''' <summary>
''' DataGridView that limits the characters typed into a cell to those allowed for its column.
''' </summary>
Public Class clsDataGridView
    Inherits System.Windows.Forms.DataGridView

    ''' <summary>
    ''' 列ごとの入力可能文字（空文字列または Nothing の列は制限なし）
    ''' </summary>
    Public ColumnChars() As String

    Protected Overrides Sub OnEditingControlShowing(ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, AddressOf EditingControl_KeyPress
        AddHandler e.Control.KeyPress, AddressOf EditingControl_KeyPress
        MyBase.OnEditingControlShowing(e)
    End Sub

    Private Sub EditingControl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If ColumnChars Is Nothing Then Exit Sub
        Dim allowed As String = ColumnChars(CurrentCell.ColumnIndex)
        If allowed <> "" AndAlso Not Char.IsControl(e.KeyChar) AndAlso allowed.IndexOf(e.KeyChar) < 0 Then
            e.Handled = True
        End If
    End Sub

End Class
