' Searches the tree for nodes whose text contains one or both entered fragments, and restores the
' tree view when opening an item fails. The Povtor flag links the handlers. While it is False, a
' search starts at the first root node. After a search has run, it continues from the selected
' node, so pressing Start again moves to the next match. Editing either fragment or changing the
' condition resets Povtor to False.
Imports Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the tree depth-first, testing one node per pass. The node the walk starts from is
    ''' never tested itself, so a repeated search does not find the same match again.
    ''' </summary>
    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Dim Icur As TreeNode
        If Not Povtor Then
            Povtor = True
            Icur = TreeDB.Nodes.Item(0)
        Else
            ' If no node is selected, Icur is Nothing and the first access below throws, which the
            ' Catch reports as the end of the list.
            Icur = TreeDB.SelectedNode
        End If
        ' The value 1 converts to True, so only a match, the end branch or an exception leaves the
        ' loop.
        While 1
            Try
                If Not Icur.FirstNode Is Nothing Then
                    Icur = Icur.FirstNode
                ElseIf Not Icur.NextNode Is Nothing Then
                    Icur = Icur.NextNode
                ElseIf Not Icur.Parent.NextNode Is Nothing Then
                    Icur = Icur.Parent.NextNode
                ElseIf Not Icur.Parent.Parent.NextNode Is Nothing Then
                    Icur = Icur.Parent.Parent.NextNode
                ElseIf Not Icur.Parent.Parent.Parent.NextNode Is Nothing Then
                    Icur = Icur.Parent.Parent.Parent.NextNode
                Else
                    MessageBox.Show("Достигнут конец списка.", "Поиск", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit While
                End If
                ' Index 0 requires both fragments and any other index accepts either. Comparison
                ' ignores case. An empty fragment is found at position 1 in any text, so with
                ' "both" only the other fragment counts, and with "either" it is skipped.
                If usl.SelectedIndex = 0 Then
                    If InStr(1, Icur.Text, tNaim1.Text, CompareMethod.Text) > 0 And InStr(1, Icur.Text, tNaim2.Text, CompareMethod.Text) > 0 Then
                        Icur.EnsureVisible()
                        TreeDB.SelectedNode = Icur
                        Exit While
                    End If
                Else
                    If (tNaim1.Text <> "" And InStr(1, Icur.Text, tNaim1.Text, CompareMethod.Text) > 0) Or (tNaim2.Text <> "" And InStr(1, Icur.Text, tNaim2.Text, CompareMethod.Text) > 0) Then
                        Icur.EnsureVisible()
                        TreeDB.SelectedNode = Icur
                        Exit While
                    End If
                End If
            Catch
                ' Any exception in the walk, such as following Parent above the root, is reported
                ' as reaching the end of the list.
                MessageBox.Show("Достигнут конец списка.", "Поиск", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit While
            End Try
        End While
    End Sub
    Private Sub tNaim1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tNaim1.TextChanged, tNaim2.TextChanged, usl.SelectedIndexChanged
        Povtor = False
    End Sub
    Private Sub MOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MOpen.Click
        ' If OpenSm throws, the screen returns to tree browsing. The open item's edit fields lose
        ' their bindings, the tree toolbar and context menu come back, and the item's panel is
        ' hidden.
        Try
            OpenSm()
        Catch ex As Exception
            MessageBox.Show("Произошла ошибка чтения!" & vbCrLf & "Требуется восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The first character of the selected node's Tag picks the panel. "S" means PanStr,
            ' "O" means PanSm, and anything else means PanLsm.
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
            Else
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
            BtnOpen.ToolTipText = "Открыть объект, смету"
            ' Both statements after the colon belong to the single-line If, so the tree is shown
            ' only when the tree button was not already pushed.
            If BtnTree.Pushed = False Then BtnTree.Pushed = True : TreeDB.Visible = True
        End Try
    End Sub
End Class
