''' <summary>
''' Check column of a DataGrid that raises BoolValueChanged when a check cell is clicked, with the
''' row, the column's position and the new value.
''' </summary>
Public Class ClickableBooleanColumn
    Inherits DataGridBoolColumn
    Public Event BoolValueChanged(ByVal sender As Object, ByVal e As BoolValueChangedEventArgs)
    Private WithEvents grid As DataGrid

    Protected Overrides Sub SetDataGridInColumn(ByVal value As DataGrid)
        MyBase.SetDataGridInColumn(value)
        grid = value
    End Sub

    ''' <summary>
    ''' One press of the left button on a check cell of this column toggles it and raises the event once (Mono
    ''' calls Edit twice for a click, and again from the handler's BeginEdit while the button is down).
    ''' </summary>
    Private Sub grid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grid.MouseDown
        If e.Button <> MouseButtons.Left OrElse Me.ReadOnly OrElse grid.ReadOnly Then Return
        Dim hit As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        Dim col As Integer = Me.DataGridTableStyle.GridColumnStyles.IndexOf(Me)
        If hit.Type <> DataGrid.HitTestType.Cell OrElse hit.Column <> col Then Return
        Dim source As CurrencyManager = grid.BindingContext(grid.DataSource, grid.DataMember)
        Dim old As Object = GetColumnValueAtRow(source, hit.Row)
        Dim value As Boolean = Not CBool(IIf(IsDBNull(old), False, old))
        SetColumnValueAtRow(source, hit.Row, value)
        ' Writing opens an edit of the row; ended here, so a filter on the column sees the click.
        CType(source.List(hit.Row), System.ComponentModel.IEditableObject).EndEdit()
        grid.Invalidate(grid.GetCellBounds(hit.Row, col))
        RaiseEvent BoolValueChanged(Me, New BoolValueChangedEventArgs(hit.Row, col, value))
    End Sub

    ''' <summary>
    ''' A click writes the value to the row at once, so the column keeps no pending check of its own: Mono's
    ''' (which starts on row 0) would be written back over the row when an edit ends, and painted in its place.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        Return True
    End Function

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim v As Object = GetColumnValueAtRow(source, rowNum)
        g.FillRectangle(backBrush, bounds)
        ControlPaint.DrawCheckBox(g, bounds.X + (bounds.Width - 13) \ 2, bounds.Y + (bounds.Height - 13) \ 2, 13, 13, IIf(Not IsDBNull(v) AndAlso CBool(v), ButtonState.Checked, ButtonState.Normal))
    End Sub
End Class
