Imports System.Drawing

''' <summary>
''' Event data for FormattableTextBoxColumn.SetCellFormat: the cell being painted and the brushes
''' and font a handler may replace. The *Dispose flags tell the column to dispose what it was given.
''' </summary>
Public Class DataGridFormatCellEventArgs
    Inherits EventArgs
    Public Row As Integer
    Public Column As Integer
    Public Value As Object
    Public BackBrush As Brush
    Public ForeBrush As Brush
    Public TextFont As Font
    Public UseBaseClassDrawing As Boolean = True
    Public BackBrushDispose As Boolean
    Public ForeBrushDispose As Boolean
    Public TextFontDispose As Boolean

    Public Sub New(ByVal row As Integer, ByVal column As Integer, ByVal value As Object, ByVal backBrush As Brush, ByVal foreBrush As Brush)
        Me.Row = row
        Me.Column = column
        Me.Value = value
        Me.BackBrush = backBrush
        Me.ForeBrush = foreBrush
    End Sub
End Class

Public Delegate Sub FormatCellEventHandler(ByVal sender As Object, ByVal e As DataGridFormatCellEventArgs)
