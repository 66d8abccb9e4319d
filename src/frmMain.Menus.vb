' Menu and context-menu handlers of the main form; most hand off to helpers on the same class that
' work on the tree TreeDB and the grids dgStr, DgSmeta and dgvLsm. Handlers shared by several
' grids pick one by which panel is visible: PanStr, then PanSm, otherwise the dgvLsm panel.
' Form-level fields carry state between calls: MCopy fills CloneNode, CloneFolder and CloneBoss,
' while tip, rInf and stroka are set just before frmSpr, frmInfo and frmSrav are created. The save
' handlers run ZapGL before testing mdsSm.HasChanges, and the coefficient handler rescales grid
' rows and then recomputes totals through LsmItog.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    Private Sub MCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MCopy.Click
        ' Copy records a clone of the selected node and the parent's Tag. CloneFolder gets the
        ' text of the nearest ancestor, up to three levels up, whose Tag starts with "P". If none
        ' of the three matches, CloneFolder keeps whatever value it had before.
        CloneNode = TreeDB.SelectedNode.Clone
        If Mid(TreeDB.SelectedNode.Parent.Tag, 1, 1) = "P" Then
            CloneFolder = TreeDB.SelectedNode.Parent.Text
        ElseIf Mid(TreeDB.SelectedNode.Parent.Parent.Tag, 1, 1) = "P" Then
            CloneFolder = TreeDB.SelectedNode.Parent.Parent.Text
        ElseIf Mid(TreeDB.SelectedNode.Parent.Parent.Parent.Tag, 1, 1) = "P" Then
            CloneFolder = TreeDB.SelectedNode.Parent.Parent.Parent.Text
        End If
        CloneBoss = TreeDB.SelectedNode.Parent.Tag
    End Sub

    Private Sub MDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDel.Click
        DelNode(TreeDB.SelectedNode)
    End Sub

    Private Sub MFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MFind.Click
        ' Find switches the tab control to its second page (index 1).
        Tab.SelectedTab = Tab.Controls(1)
    End Sub
    Private Sub MCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MCreate.Click
        Dim F1 As New frmIns
        ' InsNode runs only when the dialog returns OK, and it reads ResultValue before the form
        ' is closed.
        If F1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            InsNode(F1.ResultValue)
        End If
        F1.Close()
    End Sub

    Private Sub MExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MExp.Click
        Dim fb As New FolderBrowserDialog, DS As DataSet, res As DialogResult
        Dim sObmen As String
        DS = New DataSet
        With fb
            .Description = "Выберите каталог для экспорта"
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowDialog()
            chPath = fb.SelectedPath
            ' An empty path, as when no folder was picked, ends the export before anything is
            ' written.
            If chPath = "" Then
                Exit Sub
            End If
            'Если выбранный каталог уже содержит "путь\Обмен", то его не дублируем
            If Len(chPath) > 5 Then chPath = IIf(Strings.Right(chPath, 5) = "Обмен", Mid(chPath, 1, Len(chPath) - 6), chPath)
            'Проверка открытия файла для записи
10:         Try
                ' A chosen path ending in Обмен was first cut by six characters, for example
                ' D:\Data\Обмен to D:\Data, so the folder is not nested twice. The Обмен folder
                ' and its info.x, an empty DataSet written with the dsFol.xsd schema from sPath,
                ' are created only when the folder does not exist yet.
                If Not System.IO.Directory.Exists(chPath & "\Обмен") Then
                    System.IO.Directory.CreateDirectory(chPath & "\Обмен")
                    DS.ReadXmlSchema(sPath & "\" & "dsFol.xsd")
                    DS.WriteXml(chPath & "\Обмен\info.x")
                End If
            Catch ex As Exception
                ' On any error the user picks: No ends the export, while Yes jumps back to label
                ' 10 and retries the whole Try, so a lasting failure keeps asking until No.
                res = MessageBox.Show("Нет доступа к каталогу -" & vbCrLf & chPath & vbCrLf & "Продолжить экспорт?", "Экспорт смет", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If res = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                GoTo 10
            End Try
        End With

        'Сохранение смет расположенных в узле
        sObmen = chPath & "\Обмен"
        Me.Cursor = Cursors.WaitCursor
        ' The copying itself is done by Paste, called with smPath and the Обмен folder, under a
        ' wait cursor.
        Paste(smPath, sObmen)
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub MenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        Dim F1 As New frmAbout
        F1.ShowDialog()
    End Sub


    Private Sub MenuVrem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVrem.Click
        ' Each of these six handlers sets tip to its own value, 1 to 6, before frmSpr is created
        ' and shown modally.
        tip = 1
        Dim F1 As New frmSpr
        F1.ShowDialog()
    End Sub

    Private Sub MenuDop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDop.Click
        tip = 2
        Dim F1 As New frmSpr
        F1.ShowDialog()
    End Sub

    Private Sub MenuRezerv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRezerv.Click
        tip = 3
        Dim F1 As New frmSpr
        F1.ShowDialog()
    End Sub

    Private Sub MenuKf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuKf.Click
        tip = 4
        Dim F1 As New frmSpr
        F1.ShowDialog()
    End Sub

    Private Sub MenuKoef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuKoef.Click
        tip = 5

        Dim F1 As New frmSpr
        F1.ShowDialog()
    End Sub

    Private Sub MenuDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDir.Click
        tip = 6
        Dim F1 As New frmSpr
        F1.ShowDialog()
    End Sub

    Private Sub MenuDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDB.Click
        MessageBox.Show("Недоступно в этой версии!", "Подключение БД.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' One handler serves three renumber menu items; the visible panel decides the view, its filter
    ''' and its sort.
    ''' </summary>
    Private Sub MRenumL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MStrRenum.Click, MOsmRenum.Click, MRenumL.Click
        Dim j As Integer, Dv As DataView, nn As Integer = 1
        'В зависимости от таблицы источника изменяем фильтр и порядок сортировки
        If PanStr.Visible Then
            ' In the strip grid, rows with Tip 6 are filtered out of numbering and the rest are
            ' ordered by Gl, then nom.
            Dv = dgStr.DataSource
            Dv.RowFilter = "Tip<>6"
            Dv.Sort = "Gl,nom"
        ElseIf PanSm.Visible Then
            Dv = DgSmeta.DataSource
            Dv.Sort = "nom"
        Else
            ' In dgvLsm, rows with m equal to 6 are filtered out and numbering follows section R,
            ' then nom.
            Dv = dgvLsm.DataSource
            Dv.RowFilter = "m<>6"
            Dv.Sort = "R,nom"
        End If
        ' A number set moves its row within the sorted view at once, so the other two grids walk
        ' their rows in the order sorted here.
        Dim sorted() As DataRowView = Dv.Cast(Of DataRowView).ToArray
        For j = 0 To Dv.Count - 1
            If PanLsm.Visible Then
                ' Editing a sorted DataView moves rows at once, so this first pass only lifts each
                ' number by R*100 (R=2, nom 5 becomes 205), which keeps the order inside each
                ' section. It goes from the last row up, where a lifted row stays in place; from the
                ' top each lifted row would jump below the rest of its section.
                Dim drv As DataRowView = Dv(Dv.Count - 1 - j)
                drv.BeginEdit()
                drv.Item("nom") = drv.Item("nom") + drv.Item("R") * 100
                drv.EndEdit()
            Else
                ' The snapshot gives row j the number j+1, so rows sorted as nom 4, 7, 9 become 1,
                ' 2, 3 whatever their old gaps.
                sorted(j)("nom") = j + 1
            End If
        Next
        If PanStr.Visible Then
            ' Clearing the filter brings the Tip 6 rows back into view after renumbering.
            Dv.RowFilter = ""
            dgStr.CurrentCell = dgStr.FirstDisplayedCell
            dgStr.Refresh()
        ElseIf PanSm.Visible Then
            DgSmeta.CurrentCell = DgSmeta.FirstDisplayedCell
            DgSmeta.Refresh()
        Else
            ' The second pass numbers the lifted rows from the top in R,nom order. Example:
            ' section 1 rows nom 3 and 5 lifted to 103 and 105, section 2 row nom 1 lifted to 201,
            ' end up as 1, 2, 3.
            Dv.Sort = "R,nom"
            For j = 0 To Dv.Count - 1
                Dv(j).BeginEdit()
                Dv(j)("nom") = nn
                Dv(j).EndEdit()
                nn += 1
            Next

            ' The m=6 rows become visible again, and the current cell goes to column 3 of the
            ' first row.
            Dv.RowFilter = ""
            dgvLsm.CurrentCell = dgvLsm.Item(3, 0)
            dgvLsm.Refresh()
        End If
    End Sub


    '...............................СТРОКИ СМЕТЫ......................
    Private Sub MStrSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MStrSave.Click
        ' ZapGL runs before the HasChanges test, so any edit it makes to mdsSm also triggers the
        ' save.
        ZapGL() 'Обновляем ссылки на главы
        If mdsSm.HasChanges Then
            Me.Cursor = Cursors.WaitCursor
            Dim NodeA As TreeNode
            NodeA = TreeDB.SelectedNode
            SaveStr(NodeA)
            TNaimStr.Focus()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MStrPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MStrPrint.Click
        ' The print button stays disabled while PrintSm runs and is enabled again afterwards.
        BtnPrint.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        PrintSm(mdsSm, "")
        Me.Cursor = Cursors.Default
        BtnPrint.Enabled = True
    End Sub

    Private Sub MStrDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MStrDel.Click
        FreeSmO(dgStr.DataSource)
    End Sub

    Private Sub MStrAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MStrAdd.Click
        AddSmO(dgStr.DataSource)
    End Sub


    '.................................ОБЪЕКТ...............................
    Private Sub MOsmSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MOsmSave.Click
        ' Same order as the strip save: ZapGL first, then save only if mdsSm has changes.
        Dim NodeA As TreeNode
        ZapGL() 'Обновляем ссылки на главы
        If mdsSm.HasChanges Then
            Me.Cursor = Cursors.WaitCursor
            NodeA = TreeDB.SelectedNode
            SaveOsm(NodeA)
            ' SelectedNode is read again after SaveOsm, so the parent used is that of the node
            ' selected once saving is done. If that parent's Tag starts with "S", SumStr
            ' recomputes it.
            NodeA = TreeDB.SelectedNode
            If Mid(NodeA.Parent.Tag, 1, 1) = "S" Then SumStr(NodeA.Parent)
            TNaimSm.Focus()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MOsmInf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MOsmInf.Click
        rInf = 1 'строка запроса 1 для объекта
        Dim F1 As New frmInfo
        F1.ShowDialog()
    End Sub

    Private Sub MOsmPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MOsmPrint.Click
        ' Besides the ZapGL call, this matches the strip print handler: PrintSm on mdsSm with the
        ' button disabled meanwhile.
        ZapGL() ' the print shows the Kf amount as it stands
        BtnPrint.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        PrintSm(mdsSm, "")
        Me.Cursor = Cursors.Default
        BtnPrint.Enabled = True
    End Sub

    Private Sub MOsmDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MOsmDel.Click
        FreeSm(DgSmeta.DataSource)
    End Sub

    Private Sub MOsmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MOsmAdd.Click
        AddSm(DgSmeta.DataSource)
    End Sub


    Private Sub ContOsm_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContOsm.Opening
        ' The info item is enabled only when TShifr holds something other than "0".
        MOsmInf.Enabled = False
        If TShifr.Text <> "0" Then MOsmInf.Enabled = True
    End Sub

    Private Sub MOsmVxod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MOsmVxod.Click
        MessageBox.Show("Недоступно в этой версии!", "Открыть смету.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Private Sub MParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MParam.Click
        ' The menu check mark and the parameter panel stay in step: unchecked collapses Panel1,
        ' checked shows it.
        MParam.Checked = Not MParam.Checked
        SplitLsm.Panel1Collapsed = Not MParam.Checked
    End Sub


    Private Sub MSrav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSrav.Click
        Dim F1 As New frmSrav
        If TShifr.Text <> "0" Then
            ' stroka is built from TShifr, for example "7" gives "1.007". When TShifr is "0", it
            ' is "00000" and the user is told to choose manually; frmSrav opens modelessly in both
            ' cases.
            stroka = "1." & Format(CShort(TShifr.Text), "000")
        Else
            stroka = "00000"
            MessageBox.Show("Нет исходных данных для сравнения." & vbCrLf & _
            "Выберите для сравнения объект-аналог ТСН-2001.18 самостоятельно", "Ручной выбор!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        F1.Show()
    End Sub

    Private Sub MNewLR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNewLR.Click
        addRazdel()
    End Sub

    Private Sub MDelR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDelLR.Click
        delRazdel()
    End Sub

    Private Sub MAutoL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAutoL.Click
        Go_Filtr()
    End Sub


    Private Sub TkfL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TkfL.KeyDown, TkfLR.KeyDown
        Dim nr As Integer, res As DialogResult, dgr As DataGridViewRow, numr As Integer, kf As Single, decSeparator As String
        ' Only Enter applies the coefficient; other keys pass through untouched.
        If e.KeyData = Keys.Enter Then
            decSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator 'десятичный разделитель принятый в стране
            ' The typed separator is switched to the culture's one, so under a "," culture "1.5"
            ' becomes "1,5" before IsNumeric and CSng.
            If decSeparator = "." Then
                sender.Text = sender.Text.Replace(",", ".")
            ElseIf decSeparator = "," Then
                sender.Text = sender.Text.Replace(".", ",")
            End If
            If Not IsNumeric(sender.Text) Then
                MessageBox.Show("Значение коэффициента не является числовым." & vbCrLf & "Допускается использование символов '0123456789" & decSeparator & "'", "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            nr = dgvLsm.CurrentRow.Index
            kf = CSng(sender.text)
            ' Only values strictly between 0 and 10000 are accepted; 0, negatives and 10000 or
            ' more clear the box after the error message.
            If kf > 0 And kf < 10000 Then
                ' The sender's name picks the scope: TkfL rescales the whole estimate, TkfLR only
                ' rows sharing the current row's section R.
                If sender.name = "TkfL" Then
                    res = MessageBox.Show("Применить значение коэффициента (" & sender.text & ") для сметы?", "Подтверждение!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If res = Windows.Forms.DialogResult.Yes Then
                        For Each dgr In dgvLsm.Rows
                            ' Rows with m equal to 6 are left unchanged by the coefficient.
                            ' Mono throws on a value set in the grid's new row (.NET keeps it in the cell): skip it
                            If dgr.Cells("m").Value <> 6 And Not dgr.IsNewRow Then
                                ' k is multiplied and rounded to four decimals, then s1 and s2 are
                                ' recomputed from the new k and rounded to whole numbers. Example:
                                ' k 1.5, kf 1.2 gives 1.8, and e1 100 gives s1 180.
                                dgr.Cells("k").Value = Math.Round(dgr.Cells("k").Value * kf, 4)
                                dgr.Cells("s1").Value = CLng(Math.Round(dgr.Cells("k").Value * dgr.Cells("e1").Value, 0))
                                dgr.Cells("s2").Value = CLng(Math.Round(dgr.Cells("k").Value * dgr.Cells("e2").Value, 0))
                            End If
                        Next
                        ' After rescaling, the context menu is hidden, LsmItog recomputes totals
                        ' and the input box is cleared.
                        ContSm.Hide()
                        LsmItog()
                        TkfL.Text = ""
                    End If
                Else
                    res = MessageBox.Show("Применить значение коэффициента (" & sender.text & ") для раздела сметы?", "Подтверждение!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If res = Windows.Forms.DialogResult.Yes Then
                        ' The section number is taken from the row that was current when Enter was
                        ' pressed.
                        numr = CInt(dgvLsm.Item("R", nr).Value)
                        For Each dgr In dgvLsm.Rows
                            If dgr.Cells("m").Value <> 6 And dgr.Cells("R").Value = numr Then
                                dgr.Cells("k").Value = Math.Round(dgr.Cells("k").Value * kf, 4)
                                dgr.Cells("s1").Value = CLng(Math.Round(dgr.Cells("k").Value * dgr.Cells("e1").Value, 0))
                                dgr.Cells("s2").Value = CLng(Math.Round(dgr.Cells("k").Value * dgr.Cells("e2").Value, 0))
                            End If
                        Next
                        ContSm.Hide()
                        LsmItog()
                        TkfLR.Text = ""
                    End If
                End If
                ' The current cell returns to column 3 of the row that was current before the
                ' rescale.
                dgvLsm.CurrentCell = dgvLsm.Item(3, nr)
            Else
                MessageBox.Show("Значение коэффициента неверно." & vbCrLf & _
                "Придерживайтесь разумных величин!", "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                sender.text = ""
            End If
        End If
    End Sub

    Private Sub MDelL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDelL.Click
        delStroki()
    End Sub

    Private Sub MInsL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MInsL.Click
        Ins_poz()
    End Sub

    Private Sub ContSm_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContSm.Opening
        ' Each opening first re-enables the items and then narrows them down for the current row.
        MRenumL.Enabled = True
        MDelL.Enabled = True
        MDelLR.Enabled = True
        MPasteL.Enabled = False
        ' On a row with m equal to 6, renumbering and line deletion are off but section deletion
        ' stays. On the new row, all three are off.
        If dgvLsm.Item("m", dgvLsm.CurrentCell.RowIndex).Value = 6 Then
            MRenumL.Enabled = False
            MDelL.Enabled = False
        ElseIf dgvLsm.CurrentRow.Index < 0 Or dgvLsm.CurrentRow.IsNewRow Then
            MRenumL.Enabled = False
            MDelL.Enabled = False
            MDelLR.Enabled = False
        End If
        ' Paste is offered only while BufDT holds rows.
        If BufDT.Rows.Count > 0 Then MPasteL.Enabled = True
    End Sub

    Private Sub MCopyL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MCopyL.Click
        copyStroki()
    End Sub

    Private Sub MPasteL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MPasteL.Click
        pasteStroki()
    End Sub


    Private Sub MetalV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetalV.Click
        EtalV()
    End Sub

    Private Sub FreeSmO(ByRef dv As DataView) 'удаляем на т/м объект или сметную строку глава
        Dim currencyManager1 As BindingManagerBase = Me.dgStr.BindingContext(dgStr.DataSource)
        ' The current row comes from the grid's binding manager, so deletion acts on the row the
        ' user has selected.
        Dim drv As DataRowView = If(dv.Count > 0, currencyManager1.Current, Nothing), i As Integer, dtcopy As DataTable, dv2 As DataView ' an empty стройка has no current row
        ' Rows with Tip 6 are never freed here; for them the handler does nothing.
        If drv Is Nothing OrElse drv.Item("Tip") <> 6 Then
            Dim result As DialogResult = MessageBox.Show("Освободить текущую смету/объект?", "Освободить смету/объект", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ' AllowDelete is opened only around the deletions and set back to False at the end.
            If result = Windows.Forms.DialogResult.Yes AndAlso dv.Count > 0 Then
                dv.AllowDelete = True
                drv.Delete()
                StrItog()
                'Удаляем пустые главы
                dtcopy = dv.Table.Copy
                dv2 = New DataView(dtcopy)
                For i = 0 To dv2.Count - 1
                    If dv2(i).Item("Tip") = 6 Then
                        dv.RowFilter = "Gl=" & dv2(i).Item("Gl")
                        If dv.Count = 1 Then dv(0).Delete()
                    End If
                Next
                ' Clearing the filter restores the full view after the Gl filters used in the
                ' loop.
                dv.RowFilter = ""
                dv.AllowDelete = False
            End If
        End If
    End Sub

    Private Sub FreeSm(ByRef dv As DataView) 'удаляем на т/м смету
        Dim currencyManager1 As BindingManagerBase = Me.DgSmeta.BindingContext(DgSmeta.DataSource)
        Dim drv As DataRowView
        ' The question comes first; nothing is deleted unless the answer is Yes and the view has
        ' rows.
        Dim result As DialogResult = MessageBox.Show("Освободить текущую смету?", "Освободить смету", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If result = Windows.Forms.DialogResult.Yes AndAlso dv.Count > 0 Then
            dv.AllowDelete = True
            drv = currencyManager1.Current
            drv.Delete()
            dv.AllowDelete = False
            ' OsmItog recomputes the totals after the deletion and before the Kf handler is
            ' re-run.
            OsmItog()
            If Kf.SelectedValue IsNot Nothing Then Kf_SelectedValueChanged(Kf, EventArgs.Empty) ' the Kf amount follows the new ΣСМР
        End If
    End Sub

End Class
