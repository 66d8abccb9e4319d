Imports System.Drawing

''' <summary>
''' Check column of a DataGrid that raises BoolValueChanged when a check cell is clicked, with the
''' row, the column's position and the new value.
''' </summary>
Public Class ClickableBooleanColumn
    Inherits DataGridBoolColumn
    Public Event BoolValueChanged(ByVal sender As Object, ByVal e As BoolValueChangedEventArgs)

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        MyBase.Edit(source, rowNum, bounds, [readOnly], displayText, cellIsVisible)
        If [readOnly] OrElse Me.ReadOnly OrElse Not cellIsVisible Then Return
        Dim grid As DataGrid = Me.DataGridTableStyle.DataGrid
        Dim pt As Point = grid.PointToClient(Control.MousePosition)
        If Control.MouseButtons <> MouseButtons.Left OrElse Not bounds.Contains(pt) Then Return
        Dim value As Boolean = Not CBool(IIf(IsDBNull(GetColumnValueAtRow(source, rowNum)), False, GetColumnValueAtRow(source, rowNum)))
        SetColumnValueAtRow(source, rowNum, value)
        RaiseEvent BoolValueChanged(Me, New BoolValueChangedEventArgs(rowNum, Me.DataGridTableStyle.GridColumnStyles.IndexOf(Me), value))
    End Sub
End Class
