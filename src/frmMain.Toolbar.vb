' Handles the main form's toolbar buttons and the buttons that move rows in three grids. The
' visible editing panel (PanStr, PanSm or PanLsm) decides what New, Delete, Print, Save, Close,
' Accept and Free act on. The first letter of the selected tree node's Tag picks the Open branch
' and which parent totals are refreshed after a save. Save and Close first call ZapGL and then ask
' mdsSm whether anything changed. Closing a panel clears its text-box bindings and restores the
' tree-mode set of toolbar buttons. The Up/Down handlers reorder rows by swapping order numbers
' with the neighbouring row, then move the current cell to follow.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Открыть"
    ''' <summary>
    ''' Each branch compares e.Button by reference with one toolbar button, so a click runs at most
    ''' one branch, and a button with no branch does nothing.
    ''' </summary>
    Private Sub tBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tBar.ButtonClick
        If e.Button Is BtnNew Then
            ' While PanLsm is shown, New adds through addRazdel and returns before any tree node
            ' is inserted.
            If PanLsm.Visible = True Then
                addRazdel()
                Exit Sub
            End If
            Try
                Dim frm As New frmIns
                ' InsNode runs only when the dialog returns OK; any exception from the dialog or
                ' the insert is shown as a message instead of being propagated.
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    InsNode(frm.ResultValue)
                End If
                frm.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        ElseIf e.Button Is BtnOpen Then
            'вызов открытия обекта, стройки, сметы 
            Try
                ' The tooltip text is used as a mode flag: while it holds exactly this string,
                ' Open shows a warning and stops before the tree is touched.
                If BtnOpen.ToolTipText = "Открыть смету" Then 'защита от покупателя
                    MessageBox.Show("Недоступно в этой версии!", "Открыть смету.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' A node whose Tag starts with P is only expanded; any other node is handed to
                ' OpenSm.
                If Mid(TreeDB.SelectedNode.Tag, 1, 1) = "P" Then
                    TreeDB.SelectedNode.Expand()
                    Exit Sub
                Else
                    OpenSm()

                End If
            Catch ex As Exception
                ' When opening fails, the panel matching the node's Tag prefix (S, O or L) is
                ' hidden, its bindings are cleared and the toolbar returns to tree mode, so the
                ' form is not left half switched into editing.
                MessageBox.Show("Произошла ошибка чтения!" + vbNewLine +
                                "Требуется восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)

                If Mid(TreeDB.SelectedNode.Tag, 1, 1) = "S" Then
                    TNaimStr.DataBindings.Clear()
                    TNomerStr.DataBindings.Clear()
                    Tab.Visible = True
                    BtnNew.Visible = True
                    BtnDel.Visible = True
                    BtnFind.Visible = True
                    BtnServis.Visible = True
                    BtnImp.Visible = True
                    BtnAccept.Visible = False
                    BtnFree.Visible = False
                    Sep2.Visible = True
                    BtnSave.Visible = False
                    BtnClose.Visible = False
                    BtnPrint.Visible = False
                    TreeDB.ContextMenuStrip = ContTreeDB
                    PanStr.Visible = False
                ElseIf Mid(TreeDB.SelectedNode.Tag, 1, 1) = "O" Then
                    TShifr.DataBindings.Clear()
                    TNaimSm.DataBindings.Clear()
                    TNomerSm.DataBindings.Clear()
                    Tab.Visible = True
                    BtnNew.Visible = True
                    BtnDel.Visible = True
                    BtnFind.Visible = True
                    BtnServis.Visible = True
                    BtnImp.Visible = True
                    BtnAccept.Visible = False
                    BtnFree.Visible = False
                    Sep2.Visible = True
                    BtnSave.Visible = False
                    BtnClose.Visible = False
                    BtnPrint.Visible = False
                    TreeDB.ContextMenuStrip = ContTreeDB
                    PanSm.Visible = False
                ElseIf Mid(TreeDB.SelectedNode.Tag, 1, 1) = "L" Then
                    ' The L branch also restores the New and Delete tooltips and hides BtnFiltr,
                    ' which are the controls changed while PanLsm is open.
                    BtnNew.ToolTipText = "Создание новой папки, стройки, сметы или нового объекта"
                    BtnDel.ToolTipText = "Удаление узла"
                    BtnFind.Visible = True
                    BtnServis.Visible = True
                    BtnImp.Visible = True
                    BtnFiltr.Visible = False
                    BtnSave.Visible = False
                    BtnClose.Visible = False
                    BtnPrint.Visible = False
                    TNaimLsm.DataBindings.Clear()
                    TNomerLsm.DataBindings.Clear()
                    Vid.DataBindings.Clear()
                    TNamer.DataBindings.Clear()
                    Tab.Visible = True
                    TreeDB.ContextMenuStrip = ContTreeDB
                    PanLsm.Visible = False
                End If
                ' For every prefix, Open is shown again with its tree-mode tooltip, which also
                ' lifts the string check above, and the tree is made visible with BtnTree pushed
                ' to match.
                BtnOpen.Visible = True
                BtnOpen.ToolTipText = "Открыть объект, смету"
                If BtnTree.Pushed = False Then
                    BtnTree.Pushed = True
                    TreeDB.Visible = True
                End If
            End Try
            '@@@@@@@@@@@@@@@@@@@@@@ фильтр по состоянию @@@@@@@@@@@@@@@@@@@@@@@@
        ElseIf e.Button Is BtnFiltr Then
            Go_Filtr()
        ElseIf e.Button Is BtnTree Then
            ' BtnTree works as a toggle: its Pushed state after the click sets whether TreeDB is
            ' visible.
            If BtnTree.Pushed = True Then
                TreeDB.Visible = True
            Else : TreeDB.Visible = False
            End If
        ElseIf e.Button Is BtnFind Then
            ' Find only switches Tab to its second page, the one at index 1.
            Tab.SelectedTab = Tab.Controls(1)
        ElseIf e.Button Is BtnBook Then
            Try
                ' frmBB holds a single book window: it is created and shown without blocking on
                ' first use and only activated after that; this branch never sets it back to
                ' Nothing.
                If frmBB Is Nothing Then
                    frmBB = New frmBook
                    frmBB.Show()
                Else
                    frmBB.Activate()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        ElseIf e.Button Is BtnDel Then
            'удаление узла если строка то удаляем !!!!!!!!!!!!!!!
            If PanLsm.Visible = True Then
                ' With PanLsm open, Delete removes lines through delStroki; otherwise it deletes
                ' the selected tree node.
                delStroki()
                Exit Sub
            Else
                DelNode(TreeDB.SelectedNode)
            End If
        ElseIf e.Button Is BtnPrint Then
            'печать
            Dim s As String = ""
            Dim Nod As TreeNode = TreeDB.SelectedNode
            If PanSm.Visible = True Then ZapGL() ' the print of an object shows the Kf amount as it stands
            ' s stays empty unless a PanLsm item is printed under a parent whose Tag does not
            ' start with P; then the parent's Text goes to PrintSm. Example: an item under an O
            ' node prints with the O node's Text, and an item under a P node prints with an empty
            ' string.
            If PanLsm.Visible = True Then
                ZapGL()
                If Mid(Nod.Parent.Tag, 1, 1) = "P" Then
                Else
                    s = Nod.Parent.Text
                End If
            End If

            ' Print is disabled and the wait cursor shown while PrintSm runs, so a second click
            ' cannot start another print in the meantime.
            BtnPrint.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            PrintSm(mdsSm, s)
            Me.Cursor = Cursors.Default
            BtnPrint.Enabled = True

        ElseIf e.Button Is BtnClose Then
            'выход из открытой сметы - проверка на изменения
            Dim n As TreeNode = TreeDB.SelectedNode
            ' ZapGL runs before HasChanges, so any change it makes to mdsSm is counted by the test
            ' below.
            ZapGL()
            ' No changes: the open panel closes without a prompt. NotSaveSm gets 1 for PanStr and
            ' PanSm, and 0 for PanLsm.
            If mdsSm.HasChanges() = False Then 'ничего не поменялось
                If PanStr.Visible = True Then
                    NotSaveSm(1)

                    PanStr.Visible = False
                    TNaimStr.DataBindings.Clear()
                    TNomerStr.DataBindings.Clear()
                    BtnNew.Visible = True
                    BtnDel.Visible = True
                    BtnAccept.Visible = False
                    BtnFree.Visible = False
                    Sep2.Visible = True
                ElseIf PanSm.Visible = True Then
                    NotSaveSm(1)

                    PanSm.Visible = False
                    TShifr.DataBindings.Clear()
                    TNaimSm.DataBindings.Clear()
                    TNomerSm.DataBindings.Clear()
                    BtnNew.Visible = True
                    BtnDel.Visible = True
                    BtnAccept.Visible = False
                    BtnFree.Visible = False
                    Sep2.Visible = True
                ElseIf PanLsm.Visible = True Then
                    NotSaveSm(0)

                    PanLsm.Visible = False
                    BtnNew.ToolTipText = "Создание новой папки, стройки, сметы или нового объекта"
                    BtnDel.ToolTipText = "Удаление узла"
                    BtnFiltr.Visible = False
                    TNaimLsm.DataBindings.Clear()
                    TNomerLsm.DataBindings.Clear()
                    Vid.DataBindings.Clear()
                    TNamer.DataBindings.Clear()
                    ' Of the three panels, only closing PanLsm refreshes information for node n
                    ' through ObnInf.
                    ObnInf(n)
                End If
                ' These buttons and the tree are restored to tree mode whichever panel was closed.
                BtnOpen.Visible = True
                BtnOpen.ToolTipText = "Открыть объект, смету"
                BtnFind.Visible = True
                BtnServis.Visible = True
                BtnImp.Visible = True
                BtnSave.Visible = False
                BtnPrint.Visible = False
                BtnClose.Visible = False
                Tab.Visible = True
                TreeDB.ContextMenuStrip = ContTreeDB
                If BtnTree.Pushed = False Then
                    BtnTree.Pushed = True
                    TreeDB.Visible = True
                End If
            Else 'изменения есть 
                ' With changes, a Yes/No/Cancel prompt appears with Cancel as the default button.
                ' Cancel keeps the panel open and refocuses its name box. Yes saves, No calls
                ' NotSaveSm, and after either one the panel closes.
                If PanStr.Visible = True Then
                    Dim res As DialogResult = MessageBox.Show("Сохранить изменения в стройке?", "Сохранение",
                        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
                    ' The wait cursor is set before the answer is checked, including on Cancel,
                    ' and is reset to Default only at the end of the changes branch.
                    Me.Cursor = Cursors.WaitCursor
                    If res = Windows.Forms.DialogResult.Cancel Then
                        TNaimStr.Focus()
                    Else
                        If res = Windows.Forms.DialogResult.Yes Then
                            SaveStr(n)
                        ElseIf res = Windows.Forms.DialogResult.No Then
                            NotSaveSm(1)
                        End If
                        PanStr.Visible = False
                        TNaimStr.DataBindings.Clear()
                        TNomerStr.DataBindings.Clear()
                        BtnOpen.Visible = True
                        BtnNew.Visible = True
                        BtnDel.Visible = True
                        BtnFind.Visible = True
                        BtnServis.Visible = True
                        BtnImp.Visible = True
                        BtnAccept.Visible = False
                        BtnFree.Visible = False
                        Sep2.Visible = True
                        BtnSave.Visible = False
                        BtnClose.Visible = False
                        BtnPrint.Visible = False
                        Tab.Visible = True
                        TreeDB.ContextMenuStrip = ContTreeDB
                        If BtnTree.Pushed = False Then
                            BtnTree.Pushed = True
                            TreeDB.Visible = True
                        End If
                    End If

                ElseIf PanSm.Visible = True Then
                    Dim res As DialogResult = MessageBox.Show("Сохранить изменения в объекте?", "Сохранение",
                        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
                    Me.Cursor = Cursors.WaitCursor
                    If res = Windows.Forms.DialogResult.Cancel Then
                        TNaimSm.Focus()
                    Else
                        If res = Windows.Forms.DialogResult.Yes Then
                            SaveOsm(n)
                            ' n is read again from TreeDB.SelectedNode after SaveOsm, so the
                            ' parent tested is that of whichever node is selected at that point;
                            ' an S parent gets SumStr.
                            n = TreeDB.SelectedNode
                            If Mid(n.Parent.Tag, 1, 1) = "S" Then
                                SumStr(n.Parent)
                            End If
                        ElseIf res = Windows.Forms.DialogResult.No Then
                            NotSaveSm(1)
                        End If
                        PanSm.Visible = False
                        TShifr.DataBindings.Clear()
                        TNaimSm.DataBindings.Clear()
                        TNomerSm.DataBindings.Clear()
                        BtnOpen.Visible = True
                        BtnOpen.ToolTipText = "Открыть объект, смету"
                        BtnNew.Visible = True
                        BtnDel.Visible = True
                        BtnFind.Visible = True
                        BtnServis.Visible = True
                        BtnImp.Visible = True
                        BtnAccept.Visible = False
                        BtnFree.Visible = False
                        Sep2.Visible = True
                        BtnSave.Visible = False
                        BtnClose.Visible = False
                        BtnPrint.Visible = False
                        Tab.Visible = True
                        TreeDB.ContextMenuStrip = ContTreeDB
                        If BtnTree.Pushed = False Then
                            BtnTree.Pushed = True
                            TreeDB.Visible = True
                        End If
                    End If

                ElseIf PanLsm.Visible = True Then
                    Dim res As DialogResult = MessageBox.Show("Сохранить изменения в смете?", "Сохранение",
                        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3)
                    Me.Cursor = Cursors.WaitCursor
                    If res = Windows.Forms.DialogResult.Cancel Then
                        TNaimLsm.Focus()
                    Else
                        If res = Windows.Forms.DialogResult.Yes Then
                            SaveLsm(n)
                            ' After SaveLsm, totals are rolled upward: an S parent through SumStr,
                            ' or an O parent through SumOsm and then SumStr on an S grandparent.
                            ' Example: an item under O under S triggers SumOsm(O), then SumStr(S).
                            If Mid(n.Parent.Tag, 1, 1) = "S" Then
                                SumStr(n.Parent)
                            ElseIf Mid(n.Parent.Tag, 1, 1) = "O" Then
                                SumOsm(n.Parent)
                                If Mid(n.Parent.Parent.Tag, 1, 1) = "S" Then
                                    SumStr(n.Parent.Parent)
                                End If
                            End If

                        Else
                            ' This Else is reached by any answer other than Yes and Cancel; with
                            ' YesNoCancel buttons that can only be No.
                            NotSaveSm(0)
                        End If
                        PanLsm.Visible = False
                        BtnNew.ToolTipText = "Создание новой папки, стройки, сметы или нового объекта"
                        BtnDel.ToolTipText = "Удаление узла"
                        BtnOpen.Visible = True
                        BtnFind.Visible = True
                        BtnServis.Visible = True
                        BtnImp.Visible = True
                        BtnFiltr.Visible = False
                        BtnSave.Visible = False
                        BtnClose.Visible = False
                        BtnPrint.Visible = False
                        TNaimLsm.DataBindings.Clear()
                        TNomerLsm.DataBindings.Clear()
                        Vid.DataBindings.Clear()
                        TNamer.DataBindings.Clear()
                        Tab.Visible = True
                        TreeDB.ContextMenuStrip = ContTreeDB
                        If BtnTree.Pushed = False Then
                            BtnTree.Pushed = True
                            TreeDB.Visible = True
                        End If
                        ' ObnInf runs last, after the bindings are cleared and the tree is shown
                        ' again.
                        ObnInf(n)
                    End If
                End If
                Me.Cursor = Cursors.Default
            End If
        ElseIf e.Button Is BtnSave Then
            'сохраняет смету
            ZapGL()
            ' Save does nothing when mdsSm reports no changes after ZapGL; it never prompts and
            ' never closes the panel, and after saving it returns focus to the panel's name box.
            If mdsSm.HasChanges() = False Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                Dim n As TreeNode = TreeDB.SelectedNode
                If PanStr.Visible = True Then
                    SaveStr(n)
                    TNaimStr.Focus()
                ElseIf PanSm.Visible = True Then
                    SaveOsm(n)
                    ' n is read again after SaveOsm, as in Close, before its parent's Tag is
                    ' tested.
                    n = TreeDB.SelectedNode
                    If Mid(n.Parent.Tag, 1, 1) = "S" Then
                        SumStr(n.Parent)
                    End If


                    TNaimSm.Focus()
                ElseIf PanLsm.Visible = True Then
                    SaveLsm(n)
                    If Mid(n.Parent.Tag, 1, 1) = "S" Then
                        SumStr(n.Parent)
                    ElseIf Mid(n.Parent.Tag, 1, 1) = "O" Then
                        SumOsm(n.Parent)
                        If Mid(n.Parent.Parent.Tag, 1, 1) = "S" Then
                            SumStr(n.Parent.Parent)
                        End If
                    End If
                    TNaimLsm.Focus()
                End If
                Me.Cursor = Cursors.Default
            End If
        ElseIf e.Button Is BtnAccept Then
            'загрузка в свободные строки
            If PanSm.Visible = True Then
                ' Accept passes the DataSource of the open panel's grid to AddSm (PanSm) or AddSmO
                ' (PanStr); with PanLsm open it does nothing.
                AddSm(DgSmeta.DataSource)
            ElseIf PanStr.Visible = True Then
                AddSmO(dgStr.DataSource)
            End If
        ElseIf e.Button Is BtnFree Then
            'очистка свободных строк представления
            If PanSm.Visible = True Then
                ' Free follows the same choice of grid as Accept, calling FreeSm or FreeSmO, and
                ' does nothing with PanLsm open.
                FreeSm(DgSmeta.DataSource)
            ElseIf PanStr.Visible = True Then
                FreeSmO(dgStr.DataSource)
            End If
        ElseIf e.Button Is BtnImp Then
            'загрузка внешней сметы
            Dim frm As New frmChange
            ' frmChange is shown modally and disposed right after; nothing is read from it here.
            frm.ShowDialog()
            frm.Dispose()
        End If

    End Sub
    Private Sub BtnKfStr_Click(sender As Object, e As EventArgs) Handles BtnKfStr.Click
        ' sender is typed Object, so Enabled is set through late binding; the button stays
        ' disabled while the modal frmSvod is open and is re-enabled after the form is disposed.
        sender.Enabled = False
        frmS = New frmSvod()

        frmS.ShowDialog()
        frmS.Dispose()
        sender.Enabled = True
    End Sub
#End Region
#Region "Представление сметы"
    ''' <summary>
    ''' Moves the current dgStr row up one place by swapping its column-0 number with the row above;
    ''' a row whose T cell equals 6 is left in place.
    ''' </summary>
    Private Sub UpS_Click(sender As Object, e As EventArgs) Handles UpS.Click
        'поднять строку на одну позицию
        If dgStr.Rows(dgStr.CurrentCellAddress.Y).Cells("T").Value = 6 Then Exit Sub
        Dim cur As Integer = dgStr.CurrentRow.Index
        ' n1 is converted to Byte here, while n2 stays Object until it is checked for DBNull.
        Dim n1 As Byte = dgStr.Rows(dgStr.CurrentCellAddress.Y).Cells(0).Value
        Dim n2 = dgStr.Rows(dgStr.CurrentCellAddress.Y - 1).Cells(0).Value
        ' If the row above has no number, nothing is swapped. The current row takes the Gl value
        ' from two rows above; when the empty row is at index 0, there is no such row and the
        ' method stops.
        If IsDBNull(n2) Then
            If dgStr.Rows(dgStr.CurrentCellAddress.Y - 1).Index = 0 Then Exit Sub
            n2 = dgStr.Rows(dgStr.CurrentCellAddress.Y - 2).Cells("Gl").Value
            n2 = CByte(n2)
            dgStr.Rows(dgStr.CurrentCellAddress.Y).Cells("Gl").Value = n2
        Else : n2 = CByte(n2)
            ' The sorted view moves a row once its number is set; on a tie a second set by index would hit the other row,
            ' so the current row is set as a row (ended here: Mono holds the current row in an edit)
            Dim curRow As DataRowView = dgStr.CurrentRow.DataBoundItem
            ' Example: current 5 and row above 4 gives the row above 5 and the current row 4,
            ' through its nom field.
            dgStr.Rows(dgStr.CurrentCellAddress.Y - 1).Cells(0).Value = n1
            curRow("nom") = n2 : curRow.EndEdit()

        End If
        ' The current cell moves to cur - 1 in both branches, so the selection follows the row
        ' upward.
        dgStr.CurrentCell = dgStr.Item(0, cur - 1)
        dgStr.Refresh()
    End Sub
    ''' <summary>
    ''' Mirror of UpS for moving down; in the DBNull case the current row takes the Gl value of the
    ''' row directly below, not two rows away.
    ''' </summary>
    Private Sub DownS_Click(sender As Object, e As EventArgs) Handles DownS.Click
        'опустить строку на одну позицию
        If dgStr.Rows(dgStr.CurrentCellAddress.Y).Cells("T").Value = 6 Then Exit Sub
        Dim cur As Integer = dgStr.CurrentRow.Index
        Dim n1 As Byte = dgStr.Rows(dgStr.CurrentCellAddress.Y).Cells(0).Value
        Dim n2 = dgStr.Rows(dgStr.CurrentCellAddress.Y + 1).Cells(0).Value
        If IsDBNull(n2) Then
            n2 = dgStr.Rows(dgStr.CurrentCellAddress.Y + 1).Cells("Gl").Value
            n2 = CByte(n2)
            dgStr.Rows(dgStr.CurrentCellAddress.Y).Cells("Gl").Value = n2
            dgStr.CurrentCell = dgStr.Rows(cur + 1).Cells(0)
        Else : n2 = CByte(n2)
            ' The sorted view moves a row once its number is set; on a tie a second set by index would hit the other row,
            ' so the current row is set as a row (ended here: Mono holds the current row in an edit)
            Dim curRow As DataRowView = dgStr.CurrentRow.DataBoundItem
            ' Example: current 4 and row below 5 gives the row below 4 and the current row 5.
            dgStr.Rows(dgStr.CurrentCellAddress.Y + 1).Cells(0).Value = n1
            curRow("nom") = n2 : curRow.EndEdit()

        End If
        dgStr.CurrentCell = dgStr.Item(0, cur + 1)
        dgStr.Refresh()
    End Sub
    ''' <summary>
    ''' Same swap as UpS but for DgSmeta, with no T-cell guard and no DBNull handling: both numbers
    ''' are read straight into Byte.
    ''' </summary>
    Private Sub UpO_Click(sender As Object, e As EventArgs) Handles UpO.Click
        Dim n1, n2 As Byte
        Dim cur As Integer = DgSmeta.CurrentRow.Index

        n1 = DgSmeta.Rows(DgSmeta.CurrentCellAddress.Y).Cells(0).Value
        n2 = DgSmeta.Rows(DgSmeta.CurrentCellAddress.Y - 1).Cells(0).Value
        ' The sorted view moves a row once its number is set; on a tie a second set by index would hit the other row,
        ' so the current row is set as a row (ended here: Mono holds the current row in an edit)
        Dim curRow As DataRowView = DgSmeta.CurrentRow.DataBoundItem
        ' Example: current 3 and row above 2 gives the row above 3 and the current row 2, and the
        ' cell then moves to cur - 1.
        DgSmeta.Rows(DgSmeta.CurrentCellAddress.Y - 1).Cells(0).Value = n1
        curRow("nom") = n2 : curRow.EndEdit()
        DgSmeta.CurrentCell = DgSmeta.Item(0, cur - 1)

        DgSmeta.Refresh()
    End Sub
    ''' <summary>
    ''' Mirror of UpO: swaps numbers with the row below and moves the current cell to cur + 1.
    ''' </summary>
    Private Sub DownO_Click(sender As Object, e As EventArgs) Handles DownO.Click
        Dim n1, n2 As Byte
        Dim cur As Integer = DgSmeta.CurrentRow.Index

        n1 = DgSmeta.Rows(DgSmeta.CurrentCellAddress.Y).Cells(0).Value
        n2 = DgSmeta.Rows(DgSmeta.CurrentCellAddress.Y + 1).Cells(0).Value
        ' The sorted view moves a row once its number is set; on a tie a second set by index would hit the other row,
        ' so the current row is set as a row (ended here: Mono holds the current row in an edit)
        Dim curRow As DataRowView = DgSmeta.CurrentRow.DataBoundItem
        DgSmeta.Rows(DgSmeta.CurrentCellAddress.Y + 1).Cells(0).Value = n1
        curRow("nom") = n2 : curRow.EndEdit()
        DgSmeta.CurrentCell = DgSmeta.Item(0, cur + 1)

        DgSmeta.Refresh()
    End Sub
    ''' <summary>
    ''' dgvLsm keeps its order number in column 2 and its guard in column m. Both cells are set by
    ''' index, neighbour first and then current row, without the DataRowView step the other grids
    ''' use.
    ''' </summary>
    Private Sub UpL_Click(sender As Object, e As EventArgs) Handles UpL.Click
        If dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells("m").Value = 6 Then Exit Sub
        Dim cur As Integer = dgvLsm.CurrentRow.Index
        Dim n1 As Byte = dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells(2).Value
        Dim n2 = dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y - 1).Cells(2).Value
        ' When the row above has no number, the current row copies R from two rows above; at index
        ' 1 there is no such row and the method stops.
        If IsDBNull(n2) Then
            If dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y - 1).Index = 0 Then Exit Sub
            n2 = dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y - 2).Cells("R").Value
            n2 = CByte(n2)
            dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells("R").Value = n2
        Else : n2 = CByte(n2)
            dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y - 1).Cells(2).Value = n1
            dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells(2).Value = n2

        End If
        ' The selection lands on column 3 of the row one place higher.
        dgvLsm.CurrentCell = dgvLsm.Item(3, cur - 1)
        dgvLsm.Refresh()
    End Sub
    ''' <summary>
    ''' Mirror of UpL: swaps column-2 numbers with the row below, or copies R from the row directly
    ''' below when that row has no number.
    ''' </summary>
    Private Sub DownL_Click(sender As Object, e As EventArgs) Handles DownL.Click
        If dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells("m").Value = 6 Then Exit Sub
        Dim cur As Integer = dgvLsm.CurrentRow.Index
        Dim n1 As Byte = dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells(2).Value
        Dim n2 = dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y + 1).Cells(2).Value
        If IsDBNull(n2) Then
            n2 = dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y + 1).Cells("R").Value
            n2 = CByte(n2)
            dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells("R").Value = n2
            ' In the DBNull case the current cell is set here and again after the If, both times
            ' to the same cell.
            dgvLsm.CurrentCell = dgvLsm.Item(3, cur + 1)
        Else : n2 = CByte(n2)
            dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y + 1).Cells(2).Value = n1
            dgvLsm.Rows(dgvLsm.CurrentCellAddress.Y).Cells(2).Value = n2

        End If
        ' The selection ends on column 3 of the row one place lower.
        dgvLsm.CurrentCell = dgvLsm.Item(3, cur + 1)
        dgvLsm.Refresh()
    End Sub
#End Region
End Class
