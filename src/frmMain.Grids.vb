' Handles the events of the form's three grids and of its closing. Lines of the grid dgvLsm move
' through the buffer BufDT: copyStroki fills it from the chosen rows, and pasteStroki renumbers
' the lines below the insertion point and adds the buffered lines through the bound DataView.
' While the paste runs, the flag sam is set so that NewRow_Add leaves the new rows' values alone.
' Edits to the numeric columns recompute s1 and s2 and call LsmItog, and each row's m value
' decides which of its cells may be edited and how they are painted. On closing, the user confirms
' and may save the open panel's data, after which the sums of the parent tree nodes are
' recomputed.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Events of DataGridView dgvLsm "

    ''' <summary>
    ''' Fills BufDT, the buffer pasteStroki reads, with the p, naime, izm, k, e1, e2 and m values of
    ''' the lines to copy; rows with m = 6 and the grid's new row are never copied, and s1 and s2
    ''' are left out because paste derives them again.
    ''' </summary>
    Private Sub copyStroki()
        Dim rw As DataGridViewRow
        If dgvLsm.SelectedRows.Count > 0 Then
            ' The buffer is emptied whenever a selection exists, so a selection made only of m = 6
            ' rows leaves it empty.
            BufDT.Rows.Clear()
            ' SelectedRows lists the rows last selected first; the lines are copied top down.
            For Each rw In dgvLsm.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(r) r.Index)
                If rw.Cells("m").Value <> 6 And Not rw.IsNewRow Then
                    Dim row As DataRow = BufDT.NewRow
                    row("p") = rw.Cells("p").Value
                    row("n") = rw.Cells("naime").Value
                    row("izm") = rw.Cells("izm").Value
                    row("k") = rw.Cells("k").Value
                    row("e1") = rw.Cells("e1").Value
                    row("e2") = rw.Cells("e2").Value
                    row("m") = rw.Cells("m").Value
                    BufDT.Rows.Add(row)
                End If
            Next
        Else
            ' With no selection, only the current row is copied; the buffer is cleared inside the
            ' check, so Ctrl+C on an m = 6 row or on the new row keeps the previous buffer.
            rw = dgvLsm.Rows(Me.dgvLsm.CurrentRow.Index)
            If rw.Cells("m").Value <> 6 And Not rw.IsNewRow Then
                BufDT.Rows.Clear()
                Dim row As DataRow = BufDT.NewRow
                row("p") = rw.Cells("p").Value
                row("n") = rw.Cells("naime").Value
                row("izm") = rw.Cells("izm").Value
                row("k") = rw.Cells("k").Value
                row("e1") = rw.Cells("e1").Value
                row("e2") = rw.Cells("e2").Value
                row("m") = rw.Cells("m").Value
                BufDT.Rows.Add(row)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts every BufDT line after the current line, in the same R group: lines with a larger
    ''' nom are first moved down by the buffer's count, and the new lines take the freed numbers.
    ''' </summary>
    Private Sub pasteStroki()
        Dim i1, i2 As Short
        i2 = BufDT.Rows.Count
        If i2 > 0 Then ' - Получим таблицу для вывода
            Dim nRow As Int32
            Dim myDV As DataView = CType(dgvLsm.DataSource, DataView)
            Dim drv As DataRowView
            Dim i, iR As Int32
            nRow = dgvLsm.CurrentRow.Index
            ' Mono's "*" row holds no line (CustDGV adds none before an edit); .NET's held NewRow_Add's R and nom: paste below the line above
            If dgvLsm.CurrentRow.IsNewRow AndAlso nRow > 0 Then nRow -= 1
            i = 0
            iR = dgvLsm.Item("R", nRow).Value
            ' On an m = 6 row, i becomes the nom of the last ordinary line before the first row
            ' whose R is at least iR in view order, or stays 0 on the first row, so the lines go
            ' in at the top of that group.
            If dgvLsm.Item("m", nRow).Value = 6 Then
                If nRow <> 0 Then
                    For i1 = 0 To myDV.Count - 1
                        If myDV.Item(i1).Item("R") >= iR Then Exit For
                        If myDV.Item(i1).Item("m") <> 6 Then i = myDV.Item(i1).Item("nom")
                    Next
                End If
            Else
                ' On an ordinary line, the column 2 value is the nom after which the lines are
                ' inserted.
                i = CInt(dgvLsm.Item(2, nRow).Value)
            End If
            ' Walks the view from the bottom and stops at the first ordinary line whose nom is not
            ' above i, so it relies on nom rising down the view; m = 6 rows are never renumbered.
            ' Example: with i = 4 and two buffered lines, noms 5 and 6 become 7 and 8.
            For i1 = myDV.Count - 1 To 0 Step -1
                If myDV.Item(i1).Item("m") <> 6 Then
                    If Not myDV.Item(i1).Item("nom") > i Then Exit For
                    myDV.Item(i1).BeginEdit()
                    myDV.Item(i1).Item("nom") = myDV.Item(i1).Item("nom") + i2
                    myDV.Item(i1).EndEdit()
                End If
            Next
            ' The pasted lines then number on from i + 1: 5 and 6 in that example.
            i += 1
            ' sam stays True while AddNew runs, so NewRow_Add does not overwrite the R, nom and
            ' values set below.
            sam = True
            For Each rowCB As DataRow In BufDT.Rows
                drv = myDV.AddNew
                drv.BeginEdit()
                drv.Item("m") = rowCB.Item("m")
                drv.Item("R") = iR
                drv.Item("nom") = i
                i = i + 1
                drv.Item("p") = rowCB.Item("p")
                drv.Item("n") = rowCB.Item("n")
                drv.Item("izm") = rowCB.Item("izm")
                drv.Item("k") = rowCB.Item("k")
                drv.Item("e1") = rowCB.Item("e1")
                drv.Item("e2") = rowCB.Item("e2")
                ' s1 and s2 are the rounded products of e1 or e2 with k, as in dgvLsm_CellEndEdit;
                ' e1 = 12.4 and k = 2 give 24.8, stored as 25.
                drv.Item("s1") = CLng(Math.Round(rowCB.Item("e1") * rowCB.Item("k"), 0))
                drv.Item("s2") = CLng(Math.Round(rowCB.Item("e2") * rowCB.Item("k"), 0))
                drv.EndEdit()
            Next
            sam = False
            ' Mono's DataView reports a committed new row as added twice and its grid shows a blank row: rebind
            CType(dgvLsm.BindingContext(myDV), CurrencyManager).Refresh()
            ' Puts the current cell on column 2 of the row nRow + i2, i2 rows below the insertion
            ' row.
            dgvLsm.CurrentCell = dgvLsm.Item(2, nRow + i2)
            LsmItog() ' the totals take in the pasted lines
            dgvLsm.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)
        End If
    End Sub

    ''' <summary>
    ''' Since = binds tighter than And, each Ctrl test reads e.Control And (e.KeyCode = key).
    ''' </summary>
    Private Sub dgvLsm_KeyDown(sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvLsm.KeyDown
        If e.KeyCode = Keys.Insert Then
            Ins_poz()
        ElseIf e.Control And e.KeyCode = Keys.C Then
            copyStroki()
        ElseIf e.Control And e.KeyCode = Keys.V Then
            pasteStroki()
        ElseIf e.Control And e.KeyCode = Keys.Z Then
            ' Mono never registers MParam's Ctrl+Z (set after the item joined ContSm); .NET runs it and
            ' the key never gets here
            MParam.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' The grid's own deletion is always cancelled and delStroki does the removing instead, so the
    ''' grid never drops a row by itself.
    ''' </summary>
    Private Sub dgvLsm_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvLsm.UserDeletingRow
        e.Cancel = True
        delStroki()
    End Sub

    ''' <summary>
    ''' Its signature matches DataTable.TableNewRow. Unless a paste is running, it numbers the new
    ''' row after the largest nom, puts it in the largest R of the existing rows, and sets k to 1
    ''' and the other numbers to 0. An empty view gives nom 1 and R 0. Rows with a null nom take no
    ''' part in the maximum, and the row being added is skipped through IsNew.
    ''' </summary>
    Private Sub NewRow_Add(ByVal sender As Object, ByVal e As System.Data.DataTableNewRowEventArgs)
        Dim dv As DataView = CType(dgvLsm.DataSource, DataView)
        Dim i1, i2 As Short
        Dim iR As Short = 0
        If Not dv Is Nothing Then
            If Not sam Then
                For i1 = 0 To dv.Count - 1
                    If dv.Item(i1).IsNew Then Continue For
                    If Not IsDBNull(dv.Item(i1).Item("nom")) Then
                        If i2 < dv.Item(i1).Item("nom") Then i2 = dv.Item(i1).Item("nom")
                    End If
                    If iR < dv.Item(i1).Item("R") Then iR = dv.Item(i1).Item("R")
                Next
                e.Row("nom") = i2 + 1
                e.Row("R") = iR
                e.Row("k") = 1
                e.Row("m") = 0
                e.Row("e1") = 0
                e.Row("e2") = 0
                e.Row("s1") = 0
                e.Row("s2") = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Limits editing by the row's m value: m = 0 allows columns 3 to 8, m = 6 only columns 3 and
    ''' 4, and m = 1 only columns 4 to 6; rows with any other m value are not restricted here.
    ''' </summary>
    Private Sub dgvLsm_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvLsm.CellBeginEdit
        Select Case CByte(dgvLsm.Item("m", e.RowIndex).Value)
            Case 0
                If e.ColumnIndex < 3 Or e.ColumnIndex > 8 Then e.Cancel = True
            Case 6
                If e.ColumnIndex < 3 Or e.ColumnIndex > 4 Then e.Cancel = True
            Case 1
                If e.ColumnIndex < 4 Or e.ColumnIndex > 6 Then e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' Shows a message only when the grid passes an exception; columns 6 to 8 get the hint that
    ''' only digits and a comma are accepted, and any other column gets a general data error.
    ''' </summary>
    Private Sub dgvLsm_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvLsm.DataError
        If Not e.Exception Is Nothing Then
            If e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8 Then
                MessageBox.Show("Значение неверно." & vbNewLine & _
                                "Допускается использование символов '0123456789,'", "Ошибка!", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Ошибка данных.", "Ошибка!", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    Private Sub dgvLsm_CellEndEdit(sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvLsm.CellEndEdit
        ' Mono's TNamer keeps the old name and its binding writes it back when the grid takes the focus (Enter, Tab); .NET shows the new one
        For Each b As Binding In TNamer.DataBindings : b.ReadValue() : Next
        ' Only columns 6, 7 and 8 need the work below; larger indexes fall through the next test
        ' unchanged.
        If e.ColumnIndex < 6 Then Exit Sub
        If e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8 Then
            ' An emptied cell is refilled, column 6 with 1 and columns 7 and 8 with 0, so the
            ' products below never meet a null from the cell just edited.
            If IsDBNull(sender.currentcell.value) Then
                If e.ColumnIndex = 6 Then
                    sender.currentcell.value = 1
                Else
                    sender.currentcell.value = 0
                End If
            End If
            ' s1 and s2 are recomputed only when k, e1 and e2 all hold values, and LsmItog then
            ' updates the totals.
            If Not IsDBNull(dgvLsm.Item("k", e.RowIndex).Value) And Not IsDBNull(dgvLsm.Item("e1", e.RowIndex).Value) And Not IsDBNull(dgvLsm.Item("e2", e.RowIndex).Value) Then
                dgvLsm.Item("s1", e.RowIndex).Value = CLng(Math.Round(dgvLsm.Item("e1", e.RowIndex).Value * dgvLsm.Item("k", e.RowIndex).Value, 0))
                dgvLsm.Item("s2", e.RowIndex).Value = CLng(Math.Round(dgvLsm.Item("e2", e.RowIndex).Value * dgvLsm.Item("k", e.RowIndex).Value, 0))
                LsmItog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles Resize of all three grids but sizes only the name column of the visible panel's
    ''' grid: the grid width less a fixed 635 or 685, never below the column's MinimumWidth.
    ''' Example: a dgvLsm 1000 wide gives naime a width of 365.
    ''' </summary>
    Private Sub dgvLsm_SizeChanged(sender As Object, e As System.EventArgs) Handles DgSmeta.Resize, dgStr.Resize, dgvLsm.Resize
        If Me.PanLsm.Visible Then
            naime.Width = Math.Max(naime.MinimumWidth, dgvLsm.Width - 635)
        ElseIf Me.PanSm.Visible Then
            NaimO.Width = Math.Max(NaimO.MinimumWidth, DgSmeta.Width - 685)
        ElseIf Me.PanStr.Visible Then
            Naim.Width = Math.Max(Naim.MinimumWidth, Me.dgStr.Width - 685)
        End If
    End Sub

    ''' <summary>
    ''' Paints by m: m = 6 rows are bold on khaki, m below 3 turns the text tomato when s1 or s2 is
    ''' negative, and m of 1 or 2 also gives a beige background in columns below 9; other m values
    ''' keep the default style.
    ''' </summary>
    Private Sub dgvLsm_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvLsm.CellFormatting
        ' Cells with no value are left unstyled.
        If e.Value Is Nothing Then Exit Sub
        Dim mType As Byte = sender("m", e.RowIndex).Value
        Select Case mType
            Case 6
                e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
                e.CellStyle.BackColor = Color.Khaki
            Case Is < 3
                If Not IsDBNull(sender("s1", e.RowIndex).Value) And _
                Not IsDBNull(sender("s2", e.RowIndex).Value) Then
                    If sender("s1", e.RowIndex).Value < 0 Or sender("s2", e.RowIndex).Value < 0 Then
                        e.CellStyle.ForeColor = Color.Tomato
                    End If
                End If
                If (mType > 0) And (e.ColumnIndex < 9) Then
                    e.CellStyle.BackColor = Color.Beige
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Shared by the three grids: it enables the up and down buttons of the visible panel, then
    ''' disables Up on the first row and Down on the row at the data source's last index.
    ''' </summary>
    Private Sub DgSmeta_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles DgSmeta.CurrentCellChanged, dgStr.CurrentCellChanged, dgvLsm.CurrentCellChanged
        ' Y is -1 when no cell is current.
        If sender.CurrentCellAddress.Y = -1 Then Exit Sub
        If PanSm.Visible Then
            UpO.Enabled = True
            DownO.Enabled = True
            If sender.CurrentCellAddress.Y = 0 Then
                UpO.Enabled = False
            End If
            If sender.CurrentCellAddress.Y = sender.datasource.count - 1 Then
                DownO.Enabled = False
            End If
        ElseIf PanStr.Visible Then
            UpS.Enabled = True
            DownS.Enabled = True
            If sender.CurrentCellAddress.Y = 0 Then
                UpS.Enabled = False
            End If
            If sender.CurrentCellAddress.Y = sender.datasource.count - 1 Then
                DownS.Enabled = False
            End If
        ElseIf PanLsm.Visible Then
            ' On the line grid, the new row disables both buttons.
            If sender.currentrow.isnewrow Then
                UpL.Enabled = False
                DownL.Enabled = False
                Exit Sub
            Else
                UpL.Enabled = True
                DownL.Enabled = True
            End If
            If sender.CurrentCellAddress.Y = 0 Then
                UpL.Enabled = False
            End If
            If sender.CurrentCellAddress.Y = sender.datasource.count - 1 Then
                DownL.Enabled = False
            End If
        End If
    End Sub

#End Region

#Region "Events of DataGridView dgStr"

    ''' <summary>
    ''' Bolds columns 1 and 2 of rows whose T value is 6.
    ''' </summary>
    Private Sub dgStr_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgStr.CellFormatting
        If (e.ColumnIndex = 1 Or e.ColumnIndex = 2) AndAlso dgStr.Rows(e.RowIndex).Cells("T").Value = 6 Then
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
        End If
    End Sub

#End Region

#Region "Events of Form frmMain"

    ''' <summary>
    ''' Asks before closing, with No as the default, and No cancels. Otherwise ZapGL runs whenever a
    ''' panel is open, and if mdsSm holds changes the user is offered to save the open panel's data.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ans As DialogResult = MessageBox.Show("Завершить работу?", "Выход", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If ans = DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If
        If PanStr.Visible Or PanSm.Visible Or PanLsm.Visible Then
            ZapGL()
        End If
        If Not mdsSm Is Nothing AndAlso mdsSm.HasChanges Then
            Dim node As TreeNode = TreeDB.SelectedNode
            If PanStr.Visible Then
                ans = MessageBox.Show("Сохранить изменения в стройке?", "Сохранение", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If ans = DialogResult.Yes Then
                    SaveStr(node)
                End If
            ElseIf PanSm.Visible Then
                ans = MessageBox.Show("Сохранить изменения в объекте?", "Сохранение", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If ans = DialogResult.Yes Then
                    SaveOsm(node)
                    ' After SaveOsm, the node is read again from the tree's selection before its
                    ' parent is summed.
                    node = TreeDB.SelectedNode
                    If Mid(node.Parent.Tag, 1, 1) = "S" Then
                        SumStr(node.Parent)
                    End If
                End If
            ElseIf PanLsm.Visible Then
                ans = MessageBox.Show("Сохранить изменения в смете?", "Сохранение", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If ans = DialogResult.Yes Then
                    ' After a save, sums are updated upward by the tag's first letter: an S parent
                    ' goes straight to SumStr, while an O parent goes to SumOsm first and then its
                    ' own S parent to SumStr.
                    SaveLsm(node)
                    If Mid(node.Parent.Tag, 1, 1) = "S" Then
                        SumStr(node.Parent)
                    ElseIf Mid(node.Parent.Tag, 1, 1) = "O" Then
                        SumOsm(node.Parent)
                        If Mid(node.Parent.Parent.Tag, 1, 1) = "S" Then
                            SumStr(node.Parent.Parent)
                        End If
                    End If
                End If
            End If

        End If
    End Sub

#End Region

End Class
