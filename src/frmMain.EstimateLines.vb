' Opens the item selected in TreeDB and edits the rows of the estimate it loads. OpenSm picks one
' of three layouts by the first letter of the node's Tag, builds a new mdsSm (and in two cases
' mdsSpr) from an XSD schema plus a data file whose path comes from the node's ancestors, and
' binds a sorted DataView to the matching grid. The other methods work on dgvLsm's DataView over
' table sm, so they expect the L branch of OpenSm to have run first. In that view rows are sorted
' by R then nom, and a row with m=6 is the header of section R. The shared flag sam is True only
' while code inserts a row itself. EtalV, delRazdel and delStroki finish by calling LsmItog.
Imports System.Data.OleDb

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Private Sub OpenSm()    'открытие - стройки, объекты, смета по новой
        Dim drwSm As TreeNode = TreeDB.SelectedNode
        Dim dvOS As DataView
        ' Only the first character of the Tag picks the branch; Mid(Tag, 2) drops that letter and
        ' the rest becomes the file name, so a tag of another letter leaves the form unchanged.
        If Mid(drwSm.Tag, 1, 1) = "S" Then 'выбрали стройку
            Tab.Visible = False
            BtnOpen.Visible = False : BtnNew.Visible = False : BtnDel.Visible = False : BtnFind.Visible = False
            BtnServis.Visible = False : BtnImp.Visible = False
            TreeDB.ContextMenuStrip = Nothing
            BtnAccept.Visible = True : BtnFree.Visible = True
            Sep2.Visible = False : BtnSave.Visible = True : BtnSave.ToolTipText = "Сохранить стройку"
            BtnClose.Visible = True : BtnPrint.Visible = True
            ' A new DataSet is created on each opening, so rows from a previously opened item do
            ' not carry over.
            mdsSm = New DataSet
            mdsSpr = New DataSet
            mdsSm.ReadXmlSchema(sPath & "\dsStr.xsd")
            mdsSpr.ReadXmlSchema(sPath & "\dsSpr.xsd")
            ReadXmlFile(mdsSpr, sPath + "\SprKoef.x")
            ' The file sits in the folder named after the parent node, e.g. tag "S7" under a
            ' parent with text "A" reads smPath\A\7.St.
            ReadXmlFile(mdsSm, smPath & "\" & drwSm.Parent.Text & "\" & Mid(drwSm.Tag, 2) & ".St")
            dvOS = New DataView(mdsSm.Tables("StrStroki"))   'перезагружаем дату
            dvOS.AllowNew = False : dvOS.AllowDelete = False
            dvOS.Sort = "Gl,nom"
            ' AcceptChanges marks the just-loaded rows as Unchanged, so only later user edits show
            ' as modified.
            mdsSm.AcceptChanges()
            UpS.Enabled = False : DownS.Enabled = False
            ' The down button is enabled only when the view has at least one row.
            If dvOS.Count > 0 Then
                DownS.Enabled = True
            End If
            dgStr.AutoGenerateColumns = False
            dgStr.DataSource = dvOS
            StrItog()
            ' Both text boxes bind to the header fields of table 0 of the fresh DataSet.
            TNaimStr.DataBindings.Add(New Binding("Text", mdsSm.Tables(0), "Naim"))
            TNomerStr.DataBindings.Add(New Binding("Text", mdsSm.Tables(0), "Nomer"))
            PanStr.Visible = True
            Naim.Width = dgStr.Width - 670
        ElseIf Mid(drwSm.Tag, 1, 1) = "O" Then '-----------выбрали - ОБЪЕКТ
            Tab.Visible = False
            BtnOpen.Visible = True : BtnOpen.ToolTipText = "Открыть смету"
            BtnNew.Visible = False : BtnDel.Visible = False : BtnFind.Visible = False
            BtnServis.Visible = False : BtnImp.Visible = False
            TreeDB.ContextMenuStrip = Nothing
            BtnAccept.Visible = True : BtnFree.Visible = True
            Sep2.Visible = False : BtnSave.Visible = True : BtnSave.ToolTipText = "Сохранить объект"
            BtnClose.Visible = True : BtnPrint.Visible = True
            mdsSm = New DataSet
            mdsSpr = New DataSet
            mdsSm.ReadXmlSchema(sPath & "\dsOsm.xsd")
            mdsSpr.ReadXmlSchema(sPath & "\dsSpr.xsd")
            ReadXmlFile(mdsSpr, sPath + "\SprKf.x")
            ' A parent tag starting with P means the file is in the parent's folder with extension
            ' ".O". Otherwise the folder is the grandparent's, and the parent tag without its
            ' letter is appended to the extension: tag "O12", parent tag "S3", grandparent text
            ' "A" gives smPath\A\12.O3.
            If Mid(drwSm.Parent.Tag, 1, 1) = "P" Then
                ReadXmlFile(mdsSm, smPath & "\" & drwSm.Parent.Text & "\" & Mid(drwSm.Tag, 2) & ".O") 'отрезаем признак
            Else
                ReadXmlFile(mdsSm, smPath & "\" & drwSm.Parent.Parent.Text & "\" & Mid(drwSm.Tag, 2) & ".O" & Mid(drwSm.Parent.Tag, 2)) 'отрезаем от объекта  vid - двух/четырехзначный
            End If
            dvOS = New DataView(mdsSm.Tables("OsmStroki"))   'перезагружаем дату
            dvOS.AllowNew = False : dvOS.AllowDelete = False
            dvOS.Sort = "nom"
            mdsSm.AcceptChanges()
            UpO.Enabled = False : DownO.Enabled = False
            If dvOS.Count > 0 Then
                DownO.Enabled = True
            End If
            DgSmeta.AutoGenerateColumns = False
            DgSmeta.DataSource = dvOS
            ' Both totals are reset to 0 before OsmItog recomputes them.
            _Smr1.Text = 0 : _Smr2.Text = 0
            ' dvKf views table dn. Its first row holds the k value that selects the entry in Kf.
            dvKf = New DataView(mdsSm.Tables("dn"))    '-  формируем табличку рабочих дней для потом всей сметы так как коэф.красн. один и там же
            Kf.Visible = False
            Kf.DataSource = mdsSpr.Tables("SprKf") 'kod таблице справочника = Таблице базы
            Kf.DisplayMember = "NaimKf" : Kf.ValueMember = "NomerKf"     'k таблице базы в грид берем из справочника kod 
            ' .NET raises SelectedValueChanged when ValueMember is set; Mono does not, so it is called here.
            Kf_SelectedValueChanged(Kf, EventArgs.Empty)
            ' This needs at least one row in dn, because Item(0) on an empty view throws.
            Kf.SelectedValue = dvKf.Item(0).Item("k") 'kod таблице справочника устанавливаем = Таблице базы
            Kf.Visible = True
            OsmItog()
            TShifr.DataBindings.Add(New Binding("Text", mdsSm.Tables(0), "Shifr"))
            TNaimSm.DataBindings.Add(New Binding("Text", mdsSm.Tables(0), "Naim"))
            TNomerSm.DataBindings.Add(New Binding("Text", mdsSm.Tables(0), "Nomer"))
            PanSm.Visible = True
            NaimO.Width = DgSmeta.Width - 685
        ElseIf Mid(drwSm.Tag, 1, 1) = "L" Then  '----------------------------------выбрали смету
            Tab.Visible = False
            Dim dvLoc As DataView : Dim NewS As DataColumn
            BtnNew.ToolTipText = "Добавление нового раздела в смету" : BtnDel.ToolTipText = "Удалить строки"
            TreeDB.ContextMenuStrip = Nothing
            BtnOpen.Visible = False : BtnFind.Visible = False
            BtnServis.Visible = False : BtnImp.Visible = False
            BtnFiltr.Visible = True
            BtnSave.Visible = True : BtnSave.ToolTipText = "Сохранить смету"
            BtnClose.Visible = True : BtnPrint.Visible = True
            mdsSm = New DataSet
            mdsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")
            ' BufDT is cloned from the sm schema only once and then kept across later openings.
            If BufDT Is Nothing Then
                BufDT = mdsSm.Tables("sm").Clone
            End If
            ' Four path shapes are tried in order. Because And evaluates both sides, the node must
            ' have a grandparent whenever its parent's tag does not start with P. E.g. parent "S3"
            ' under a P grandparent gives ...\<grandparent>\<name>.L3. Parent "O5" under a P
            ' grandparent gives ...\<name>.5.
            If Mid(drwSm.Parent.Tag, 1, 1) = "P" Then
                ReadXmlFile(mdsSm, smPath & "\" & drwSm.Parent.Text & "\" & Mid(drwSm.Tag, 2) & ".0")
            ElseIf Mid(drwSm.Parent.Parent.Tag, 1, 1) = "P" And Mid(drwSm.Parent.Tag, 1, 1) = "S" Then
                ReadXmlFile(mdsSm, smPath & "\" & drwSm.Parent.Parent.Text & "\" & Mid(drwSm.Tag, 2) & ".L" & Mid(drwSm.Parent.Tag, 2))
            ElseIf Mid(drwSm.Parent.Parent.Tag, 1, 1) = "P" And Mid(drwSm.Parent.Tag, 1, 1) = "O" Then
                ReadXmlFile(mdsSm, smPath & "\" & drwSm.Parent.Parent.Text & "\" & Mid(drwSm.Tag, 2) & "." & Mid(drwSm.Parent.Tag, 2))
            Else
                ReadXmlFile(mdsSm, smPath & "\" & drwSm.Parent.Parent.Parent.Text & "\" & Mid(drwSm.Tag, 2) & "." & Mid(drwSm.Parent.Tag, 2))
            End If
            ' Setting DefaultValue on column izm means every row added afterwards starts with that
            ' unit unless code sets izm itself.
            NewS = mdsSm.Tables("sm").Columns("izm")
            NewS.DefaultValue = "шт." 'изменяем здесь колонку
            dvLoc = New DataView(mdsSm.Tables("sm")) 'перезагружаем дату
            ' The sort R,nom is what the section and position methods below rely on: the header
            ' (m=6) and the positions of one section stay together, in nom order.
            dvLoc.Sort = "R,nom"
            mdsSm.AcceptChanges()
            UpL.Enabled = False : DownL.Enabled = False
            If dvLoc.Count > 0 Then
                DownL.Enabled = True
            End If
            dgvLsm.AutoGenerateColumns = False
            dgvLsm.DataSource = dvLoc
            TNaimLsm.DataBindings.Add(New Binding("Text", mdsSm.Tables(0), "Naim"))
            TNomerLsm.DataBindings.Add(New Binding("Text", mdsSm.Tables(0), "Nomer"))
            Dim dvVid As New DataView(mdtvid)
            ' Only entries whose Vid is below 3 are offered in the combo.
            dvVid.RowFilter = "Vid<3"
            Vid.DataSource = dvVid 'kod таблице справочника = Таблице базы
            Vid.DisplayMember = "NVid" : Vid.ValueMember = "Vid"     'k таблице базы в грид берем из справочника kod 
            Vid.DataBindings.Add(New Binding("SelectedValue", mdsSm.Tables(0), "Vid"))
            TNamer.DataBindings.Add(New Binding("Text", dvLoc, "n"))
            TNamer.Visible = True
            If BtnTree.Pushed Then
                BtnTree.Pushed = False
                TreeDB.Visible = False
            End If
            SplitLsm.Panel1Collapsed = False
            MParam.Checked = True
            PanLsm.Visible = True

            ' The handler is attached to the sm table of the new DataSet, so it fires for rows
            ' added through dvLoc, including those added by code below.
            AddHandler dvLoc.Table.TableNewRow, AddressOf NewRow_Add

            ' Headers of columns s1 and s2 are drawn bold on a khaki background, in the grid's own
            ' font.
            s1.HeaderCell.Style.BackColor = Color.Khaki
            s1.HeaderCell.Style.Font = New Font(dgvLsm.DefaultCellStyle.Font.Name, dgvLsm.DefaultCellStyle.Font.Size, FontStyle.Bold)
            s2.HeaderCell.Style.BackColor = Color.Khaki
            s2.HeaderCell.Style.Font = New Font(dgvLsm.DefaultCellStyle.Font.Name, dgvLsm.DefaultCellStyle.Font.Size, FontStyle.Bold)
            naime.Width = dgvLsm.Width - 635
            LsmItog()

        End If
    End Sub
    Private Sub EtalV()
        Dim otv As System.Windows.Forms.DialogResult
        otv = MessageBox.Show("Заменить строки - показатели на эталонные из БД?", "Эталонные показатели", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If otv = System.Windows.Forms.DialogResult.Yes Then
            Dim dtLocEt As DataTable : Dim i, n As Integer
            Dim stroka, sqlEt As String : Dim dvEt, dvSlice As DataView : Dim daEt As OleDbDataAdapter
            n = 0
            dtLocEt = New DataTable("analo")
            ' The poz key is "1." followed by kod0 in three digits and kod1..kod3 in two each,
            ' e.g. kod0=5, kod1=1, kod2=2, kod3=3 gives "1.005010203". This is matched as text
            ' against column p of the estimate. Rows with e_Vsego of 0 or less are left out.
            sqlEt = "Select '1.' & format(kod0,'000') & format(kod1,'00') & format(kod2,'00') & format(kod3,'00') as poz,o_name,edizm,objem,e_bVsego,e_Vsego From analogi_svod Where e_Vsego>0 Order by kod0,kod1,kod2,kod3"
            daEt = New OleDbDataAdapter(sqlEt, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
            daEt.Fill(dtLocEt)
            dvEt = New DataView(dtLocEt)
            dvSlice = New DataView(mdsSm.Tables("sm"))
            ' The current row index is saved so the cursor can be put back after the grid is
            ' refreshed.
            Dim kurs As Integer = dgvLsm.CurrentRow.Index 'запоминаем текущую позицию
            ' Section headers (m=6) are skipped. Edits below never change m, so the filtered view
            ' keeps its indexes while the loop runs.
            dvSlice.RowFilter = "m<>6"
            For i = 0 To dvSlice.Count - 1
                stroka = dvSlice(i).Item("p").ToString
                dvEt.RowFilter = "poz='" & stroka & "'"
                ' Only the first matching row is used. n counts updated estimate rows, not
                ' reference rows.
                If dvEt.Count > 0 Then
                    n = n + 1
                    dvSlice(i).BeginEdit()
                    dvSlice(i).Item("k") = dvEt(0).Item("objem")
                    dvSlice(i).Item("e1") = dvEt(0).Item("e_bVsego")
                    dvSlice(i).Item("e2") = dvEt(0).Item("e_Vsego")
                    ' Totals are unit price times volume, rounded to a whole number. Math.Round
                    ' rounds halves to even, e.g. 101 * 0.5 = 50.5 gives 50.
                    dvSlice(i).Item("s1") = CLng(Math.Round(dvEt(0).Item("e_bVsego") * dvEt(0).Item("objem"), 0))
                    dvSlice(i).Item("s2") = CLng(Math.Round(dvEt(0).Item("e_Vsego") * dvEt(0).Item("objem"), 0))
                    dvSlice(i).EndEdit()
                End If
            Next
            LsmItog()
            dgvLsm.CurrentCell = dgvLsm(2, kurs) 'восстанавливаем текущую позицию
            If n > 0 Then
                MessageBox.Show("Эталоны применены для найденных позиций сметы!", "Финиш!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
    Private Sub Go_Filtr() 'запуск автопоиска
        Dim dvLoc As DataView
        ' The row type in column m picks the starting code. The value is left in the member
        ' stroka, not in a local.
        Dim tipStr As Byte = dgvLsm.CurrentRow.Cells("m").Value 'читаем вид строки
        If tipStr = 6 Then
            stroka = dgvLsm.CurrentRow.Cells("R").Value 'запоминаем раздел
            dvLoc = dgvLsm.DataSource   'показываем все строки раздела
            ' For a section header, the filter finds the rows of the same section with m=1 and p
            ' starting "1.". The first one in R,nom order gives the code. The filter is then
            ' cleared so the grid shows every row again.
            dvLoc.RowFilter = "substring(p,1,2)='1.' and m=1 and R=" & stroka
            If dvLoc.Count > 0 Then
                stroka = dvLoc(0).Item("p")
                dvLoc.RowFilter = ""  'показываем всю смету
            Else
                dvLoc.RowFilter = ""  'показываем всю смету
                stroka = "000.000"
                MessageBox.Show("Нет исходных данных для автопоиска." & vbCrLf & "Текущий раздел не содержит позиции из ТСН-2001.18", "Переход в 1 структуру!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        ElseIf tipStr > 0 Then
            stroka = dgvLsm.CurrentRow.Cells("p").Value
            ' A row whose p does not start with "1." falls back to the neutral code "000.000".
            If Not Mid(stroka, 1, 2) = "1." Then stroka = "000.000"
        Else
            MessageBox.Show("Нет исходных данных для автопоиска." & vbCrLf & "Используйте автопоиск по позициям из ТСН-2001.18", "Ошибка!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Try
            ' Only one search window is created. If frmA already exists, it just receives focus.
            If frmA Is Nothing Then
                frmA = New frmFiltr
                frmA.Show()
            Else
                frmA.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub delRazdel()
        dgvLsm.CancelEdit()
        Dim otv As System.Windows.Forms.DialogResult
        otv = MessageBox.Show("Удалить весь текущий раздел?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If otv = System.Windows.Forms.DialogResult.Yes Then
            Dim drNew As DataRowView : Dim dvRazdely As DataView : Dim sRazdel As Short
            ' sRazdel is the section number of the current row.
            sRazdel = dgvLsm.Item("R", dgvLsm.CurrentRow.Index).Value : Dim n As Integer
            dvRazdely = dgvLsm.DataSource
            n = dgvLsm.CurrentRow.Index
            ' This walks upward from the current row to the last row of the previous section, or
            ' stops at row 0. The cursor is restored to that row afterwards.
            Do While dgvLsm.Item("R", n).Value = sRazdel And n <> 0 'на 0 не уменьшаем
                n = n - 1 '              n - перед первой строкой раздела или на нулевой
            Loop
            ' The grid is unbound while rows are deleted, and then rebound.
            dgvLsm.DataSource = Nothing
            Dim i As Integer
            ' Deleting from a DataView removes the row from the view, so the loop runs from the
            ' end to keep the remaining indexes valid.
            For i = dvRazdely.Count - 1 To 0 Step -1
                If dvRazdely.Item(i).Item("R") = sRazdel Then
                    dvRazdely.Item(i).Delete()
                End If
            Next
            ' An estimate must keep at least one section. If none is left, a default header with
            ' R=1 is added.
            If dvRazdely.Count = 0 Then
                sam = True
                drNew = dvRazdely.AddNew
                drNew.Item("m") = 6
                drNew.Item("R") = 1 'так чтобы порядок раде не нарушался
                drNew.Item("p") = "Раздел №1"
                drNew.Item("n") = "Новый раздел" : drNew.Item("izm") = ""
                drNew.EndEdit()
                sam = False
            End If
            dgvLsm.DataSource = dvRazdely
            dgvLsm.CurrentCell = dgvLsm(2, n) 'восстанавливаем текущую строку
            LsmItog()
            dgvLsm.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)  'подгоняем строки по высоте для переносов
        End If
    End Sub
    Private Sub addRazdel()
        Dim drNew As DataRowView : Dim dvRazdely As DataView = dgvLsm.DataSource : dgvLsm.CancelEdit()
        Dim i, n, maxrnom As Short
        ' The new header has the highest R, so under the R,nom sort it lands at the end, at index
        ' equal to the old Count.
        maxrnom = dvRazdely.Count
        sam = True
        n = 0
        For i = 0 To (dvRazdely.Count - 1)
            ' n ends as the largest R in the view, or 0 when the view is empty, so the first
            ' section gets number 1.
            If n < dvRazdely.Item(i).Item("R") Then
                n = CShort(dvRazdely.Item(i).Item("R"))
            End If
        Next
        drNew = dvRazdely.AddNew
        drNew.Item("m") = 6
        drNew.Item("R") = n + 1 'так чтобы порядок раде не нарушался и положим =1 если нет еще таблицы
        drNew.Item("p") = "Раздел №" & CStr(n + 1)
        drNew.Item("n") = "Новый раздел" : drNew.Item("izm") = ""
        drNew.EndEdit()
        sam = False
        ' Mono's DataView reports a committed new row as added twice and its grid shows a blank row: rebind
        CType(dgvLsm.BindingContext(dvRazdely), CurrencyManager).Refresh()
        dgvLsm.CurrentCell = dgvLsm(2, maxrnom) 'ставим на поле наименование
    End Sub
    Private Sub Ins_poz()
        Dim dvPoz As DataView = dgvLsm.DataSource
        Dim i As Short : Dim indx, rzd, nm As Integer
        Dim drNew As DataRowView
        indx = dgvLsm.CurrentRow.Index
        nm = 0
        rzd = dgvLsm.Item("R", indx).Value
        ' On a section header, nm becomes the nom of the last position in earlier sections, so the
        ' new row continues the numbering. On row 0, nm stays 0.
        If dgvLsm.Item("m", indx).Value = 6 Then 'заголовок раздела
            If indx <> 0 Then 'для первой строки - 1 раздел ставим один номер = 1
                For i = 0 To dvPoz.Count - 1
                    If dvPoz.Item(i).Item("R") >= rzd Then Exit For
                    If Not dvPoz.Item(i).Item("m") = 6 Then
                        nm = CInt(dvPoz.Item(i).Item("nom")) 'nm - номер позиции перед которой вставляем
                    End If
                Next
            End If
        Else
            ' On a position row, the value in grid column 2 is used as the nom after which the new
            ' row goes.
            nm = dgvLsm.Item(2, indx).Value
        End If
        ' nom runs across all sections. Going from the end, each position whose nom exceeds nm is
        ' moved up by one, and the loop stops at the first position with nom at or below nm. E.g.
        ' noms 1,2,3 with the current row at 2: 3 becomes 4 and the new row gets 3.
        For i = dvPoz.Count - 1 To 0 Step -1
            If Not dvPoz.Item(i).Item("m") = 6 Then
                If dvPoz.Item(i).Item("nom") > nm Then
                    dvPoz.Item(i).BeginEdit()
                    dvPoz.Item(i).Item("nom") = dvPoz.Item(i).Item("nom") + 1
                    dvPoz.Item(i).EndEdit()
                Else
                    Exit For
                End If
            End If
        Next
        nm = nm + 1
        ' sam is True only while this row is built and committed.
        sam = True
        drNew = dvPoz.AddNew
        drNew.BeginEdit()
        drNew.Item("R") = rzd
        drNew.Item("nom") = nm
        drNew.Item("k") = 1
        drNew.Item("m") = 0
        drNew.Item("e1") = 0
        drNew.Item("e2") = 0
        drNew.Item("s1") = 0
        drNew.Item("s2") = 0
        drNew.EndEdit()
        sam = False
        ' Mono's DataView reports a committed new row as added twice and its grid shows a blank row: rebind
        CType(dgvLsm.BindingContext(dvPoz), CurrencyManager).Refresh()
        ' Because of the R,nom sort, the new row sits right after the current one.
        dgvLsm.CurrentCell = dgvLsm(2, indx + 1) 'ставим на поле p
        dgvLsm.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)  'подгоняем строки по высоте для переносов
    End Sub
    Private Sub delStroki()
        Dim dgr As DataGridViewRow
        Dim dv As DataView
        Dim otv As System.Windows.Forms.DialogResult
        otv = MessageBox.Show("Удалить выделенные строки?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If otv = System.Windows.Forms.DialogResult.Yes Then
            If dgvLsm.SelectedRows.Count > 0 Then
                dv = New DataView(mdsSm.Tables("sm"))
                For Each dgr In dgvLsm.SelectedRows  'удаляем все выделенные строки
                    ' Section headers and the grid's new-row placeholder are never deleted.
                    If Not dgr.Cells("m").Value = 6 And Not dgr.IsNewRow Then
                        If dgr.Cells("m").Value = 1 Then
                            ' Deleting an m=1 row also removes the m=2 rows of the same section
                            ' whose p starts with its p. Setting m to 7 drops a row out of this
                            ' filter, so dv(0) moves to the next match on each pass and the loop
                            ' ends.
                            dv.RowFilter = ("R=" & dgr.Cells("R").Value.ToString & " and m=2 and p like '") & dgr.Cells("p").Value & "%'" 'ищем вставки
                            Do While dv.Count > 0
                                dv(0).BeginEdit()
                                dv(0).Item("m") = 7 'пометили на удаление 
                                dv(0).EndEdit()
                            Loop
                        End If
                        ' Mono's Rows.Remove leaves the bound row in the data; .NET deletes it
                        CType(dgr.DataBoundItem, DataRowView).Delete() 'удаляем все выделенные строки
                    End If
                Next
                ' The marked rows are deleted only after every selected row has been handled.
                ' Delete removes the row from the view, so the loop ends when none are left.
                dv.RowFilter = "m=7"
                Do While dv.Count > 0 'удаляем все строки помеченные на удаление 
                    dv(0).Delete()
                Loop
                dv = Nothing
            Else
                ' With no full rows selected, only the current row is deleted, by the same rules.
                dgr = dgvLsm.Rows(dgvLsm.CurrentRow.Index) 'удаляем текущую строку
                If Not dgr.Cells("m").Value = 6 And Not dgr.IsNewRow Then
                    dv = New DataView(mdsSm.Tables("sm"))
                    If dgr.Cells("m").Value = 1 Then ' вставляем -ищем строки
                        dv.RowFilter = ("R=" & dgr.Cells("R").Value.ToString & " and m=2 and p like '") & dgr.Cells("p").Value & "%'" 'ищем вставки
                        Do While dv.Count > 0
                            dv(0).BeginEdit()
                            dv(0).Item("m") = 7 'пометили на удаление 
                            dv(0).EndEdit()
                        Loop
                    End If
                    ' Mono's Rows.Remove leaves the bound row in the data; .NET deletes it
                    CType(dgr.DataBoundItem, DataRowView).Delete() 'удаляем текущую строку
                    dv.RowFilter = "m=7"
                    Do While dv.Count > 0
                        dv(0).Delete()
                    Loop
                    dv = Nothing
                End If
            End If
            ' Totals are recomputed once, after all deletions.
            LsmItog()
            dgvLsm.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)  'подгоняем строки по высоте для переносов
        End If
    End Sub

End Class
