''' <summary>
''' A text column for numbers: while one of its cells is edited it takes only digits, a minus sign
''' and, where AllowDecimal is set, a decimal point.
''' </summary>
Public Class DataGridViewNumericTextBoxColumn
    Inherits DataGridViewTextBoxColumn

    Public Property AllowDecimal As Boolean

    Private mGrid As DataGridView

    Protected Overrides Sub OnDataGridViewChanged()
        MyBase.OnDataGridViewChanged()
        If mGrid IsNot Nothing Then RemoveHandler mGrid.EditingControlShowing, AddressOf Grid_EditingControlShowing
        mGrid = DataGridView
        If mGrid IsNot Nothing Then AddHandler mGrid.EditingControlShowing, AddressOf Grid_EditingControlShowing
    End Sub

    ' The grid shares one editing box among its text columns: the filter is on it only while the
    ' cell being edited is one of this column's.
    Private Sub Grid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, AddressOf Editor_KeyPress
        If mGrid.CurrentCell.OwningColumn Is Me Then AddHandler e.Control.KeyPress, AddressOf Editor_KeyPress
    End Sub

    Private Sub Editor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = "-"c OrElse (AllowDecimal AndAlso e.KeyChar = "."c))
    End Sub

End Class
