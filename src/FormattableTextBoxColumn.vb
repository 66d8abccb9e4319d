' Paints a data-grid text cell and lets subscribers of SetCellFormat change that cell's brushes,
' font or drawing mode just before it is drawn. Paint fills event args with the row, this column's
' index, the cell value and the grid's default brushes, then raises the event. It then either
' draws the whole value in the grid font or draws text cut to fit the cell in the handler's font.
' Afterwards it disposes any brush or font the handler flagged for disposal.
Imports System.Windows.Forms
Imports System.Drawing


Public Class FormattableTextBoxColumn
    Inherits DataGridTextBoxColumn
    Public Event SetCellFormat As FormatCellEventHandler
  
    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim iColumnIndex As Integer
        Dim args As DataGridFormatCellEventArgs = Nothing

        ' Handlers get the column as this style's position in the table style's column collection,
        ' so they can tell which cell is being painted.
        iColumnIndex = DataGridTableStyle.GridColumnStyles.IndexOf(Me)
        args = New DataGridFormatCellEventArgs(rowNum, iColumnIndex, GetColumnValueAtRow(source, rowNum), backBrush, foreBrush)

        RaiseEvent SetCellFormat(Me, args)

        ' A handler that leaves a brush as Nothing keeps the grid's default for that brush.
        If Not (args.BackBrush Is Nothing) Then
            backBrush = args.BackBrush
        End If
        If Not (args.ForeBrush Is Nothing) Then
            foreBrush = args.ForeBrush
        End If
        If (args.UseBaseClassDrawing = True) Then
            Dim rect As Rectangle
            Dim sText As String
            rect = bounds
            ' DBNull is drawn as empty text; any other value is converted to a string.
            If IsDBNull(GetColumnValueAtRow(source, rowNum)) Then
                sText = ""
            Else
                sText = GetColumnValueAtRow(source, rowNum)
            End If
            g.FillRectangle(backBrush, rect)
            g.DrawString(sText, Me.DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.FromLTRB(rect.X, rect.Y, rect.Right, rect.Bottom))
        Else
           
            ' The custom path only fills the background unless the handler supplied a font.
            g.FillRectangle(backBrush, bounds)
            If args.TextFont IsNot Nothing Then
                Try
                    Dim columnValue As String = (GetColumnValueAtRow(source, rowNum)).ToString()
                    ' The width of one "c" stands in for every character, so the text is cut by
                    ' count. For example, a 100-pixel cell with a 7-pixel "c" allows 100/7 =
                    ' 14.29, stored as 14 characters.
                    Dim charWidth As Integer = Math.Ceiling(g.MeasureString("c", args.TextFont, 20, StringFormat.GenericTypographic).Width)
                    Dim nChars As Integer = Math.Min(columnValue.Length, bounds.Width / charWidth)

                    ' Errors are written to the console instead of being thrown out of Paint.
                    Try
                        g.DrawString(columnValue.Substring(0, nChars), args.TextFont, foreBrush, bounds.X, bounds.Y + 2)

                    Catch ex As Exception
                        Console.WriteLine(ex.Message)
                    End Try
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End If

        End If
        ' Brushes and fonts flagged for disposal are disposed only after all drawing has finished.
        If Not (args Is Nothing) Then
            If (args.BackBrushDispose = True) Then
                args.BackBrush.Dispose()
            End If
            If (args.ForeBrushDispose = True) Then
                args.ForeBrush.Dispose()
            End If
            If (args.TextFontDispose = True) Then
                args.TextFont.Dispose()
            End If
            If args.UseBaseClassDrawing = False Then
                args.UseBaseClassDrawing = True
            End If
        End If

    End Sub

End Class
