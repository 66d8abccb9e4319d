' DelNode removes a node from the TreeDB tree and keeps three things in step: the node, the files
' in the matching directory under smPath, and that directory's info.x index, read into a DataSet
' built from the dsFol.xsd schema. Nodes tagged with an "x" prefix sit under the Корзина root and
' are deleted permanently. Other S, O and L items are moved into the Корзина directory, or deleted
' outright when Shift is held. Each path confirms with the user first. It then loads info.x,
' removes rows through a filtered DataView, accepts and writes the table, and after that deletes
' or moves files before it edits the tree. Moving renumbers items so their file names stay unique
' inside Корзина, and rewrites the Ext links between rows to match the new numbers.
Imports System.IO


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' selnode.Tag sets the kind of node. "P" is a directory under smPath whose name is the node
    ''' text. "S", "O" or "L" followed by a number is an item inside the directory named by the
    ''' parent node's text. The same tags with an "x" in front are items inside Корзина. The method
    ''' returns without any change when the user declines a prompt, when the node is the Корзина
    ''' root, or when the node is a non-empty folder.
    ''' </summary>
    Private Sub DelNode(ByVal selnode As TreeNode)
        ' dsTemp is cleared and reloaded from more than one info.x during a single call; dtTemp is
        ' a detached buffer with the same columns, so rows copied into it survive the Delete calls
        ' made on the view.
        Dim dsTemp As New DataSet
        Dim dtTemp As New DataTable
        Dim dvTemp As DataView
        Dim row, rowsrc As DataRow
        Dim treenode As New TreeNode
        Dim treenode1, treenode2, treenode3, treenode4 As TreeNode
        ' True only when Shift alone was held at confirmation. It picks permanent deletion over
        ' moving to Корзина. It is set only for untagged S, O and L items, so x-prefixed nodes
        ' always see False.
        Dim shKey As Boolean = False
        Dim sKey, sKey1, Naimx, Nomx As String
        ' shKey1 keeps the original estimate number while sKey is advanced to a free one; shKey2
        ' is the running candidate number for each object moved with an estimate.
        Dim shKey1, shKey2, Tx, Pr As Int16
        Dim Sx1, Sx2 As Int64
        Dim Vdx As Int16

        ' The schema is loaded before any data so that Tables(0) exists and Clone yields an empty
        ' table with the same columns; the same schema file under sPath describes every info.x
        ' under smPath.
        dsTemp.ReadXmlSchema(sPath + "\dsFol.xsd")
        dtTemp = dsTemp.Tables(0).Clone
        ' The Корзина root is recognised by its text and its "P" tag together, and is never
        ' deleted.
        If selnode.Text = "Корзина" And selnode.Tag = "P" Then
            Exit Sub
        End If

        ' Every prompt uses Button2 (No) as the default, so pressing Enter cancels; no file or
        ' index is touched before one of these prompts returns Yes.
        If Mid(selnode.Tag, 1, 1) = "x" Then
            If MessageBox.Show("Вы хотите удалить - " & selnode.Text & " из корзины." & vbLf & "Продолжить?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
        Else
            If selnode.Tag = "P" Then
                ' Only a folder node with no child nodes is removed, since the folder branch below
                ' deletes just info.x and the directory itself.
                If selnode.FirstNode Is Nothing Then
                    If MessageBox.Show("Вы хотите удалить - " & selnode.Text & vbLf & "Продолжить?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                Else
                    MessageBox.Show("Удаление папки - " & selnode.Text & " невозможно." & vbLf & "Папка содержит данные!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                ' The comparison is with Shift alone, so Shift+Ctrl or Shift+Alt counts as no
                ' Shift and sends the item to Корзина.
                If Control.ModifierKeys = Keys.Shift Then
                    shKey = True
                    If MessageBox.Show("Вы хотите удалить - " & selnode.Text & vbLf & "Продолжить?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                Else
                    shKey = False
                    If MessageBox.Show("Поместить - " & selnode.Text & " в корзину?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        If selnode.Tag = "P" Then    'удалить папку
            Try
                ' info.x is removed first because Directory.Delete without the recursive flag
                ' throws on a non-empty directory. Any exception is shown, and the node then
                ' stays in the tree.
                File.Delete(smPath & "\" & selnode.Text & "\info.x")
                ' The directory name is the node text, so a folder node's Text has to match its
                ' directory under smPath exactly.
                Directory.Delete(smPath & "\" & selnode.Text)
                selnode.Remove()
            Catch ex As System.Exception
                MessageBox.Show(ex.ToString)
            End Try
        Else
            ' Permanent removal of an estimate from Корзина. Mid(Tag, 3) strips "xS" and leaves
            ' the number, so "xS12" gives 12. The rows removed are the Tip=5 row, the Tip=4 and
            ' Tip=3 rows whose Ext is the estimate number, and then the Tip=2 rows whose Ext is
            ' one of those Tip=3 numbers.
            If Mid(selnode.Tag, 1, 2) = "xS" Then   'Удалить ЛС%см из корзины
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\Корзина\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                dvTemp.RowFilter = "Tip=5 and Nomer=" & Mid(selnode.Tag, 3)     'удаляем смету из базы
                ' dvTemp(0) expects at least one matching row; with none, the view indexer throws
                ' here, outside any Try, before anything is written.
                dvTemp(0).Delete()
                dvTemp.RowFilter = "Tip=4 and Ext=" & Mid(selnode.Tag, 3)       'находим ЛС и удаляем
                ' A deleted row drops out of the filtered view, so deleting item 0 over and over
                ' empties the view; stepping an index forward would skip every other row.
                While dvTemp.Count > 0
                    dvTemp(0).Delete()
                End While
                dvTemp.RowFilter = "Tip=3 and Ext=" & Mid(selnode.Tag, 3)
                ' The Tip=3 rows are copied before they are deleted because they then vanish from
                ' the view, and their Nomer values are still needed to find the Tip=2 rows below.
                While dvTemp.Count > 0
                    row = dtTemp.NewRow
                    row("Folder") = dvTemp(0)("Folder")
                    row("Nomer") = dvTemp(0)("Nomer")
                    row("Ext") = dvTemp(0)("Ext")
                    row("Tip") = dvTemp(0)("Tip")
                    row("Naim") = dvTemp(0)("Naim")
                    row("Nomm") = dvTemp(0)("Nomm")
                    row("Vid") = dvTemp(0)("Vid")
                    row("S1") = dvTemp(0)("S1")
                    row("S2") = dvTemp(0)("S2")
                    row("R") = dvTemp(0)("R")
                    row("G") = dvTemp(0)("G")
                    dtTemp.Rows.Add(row)
                    dvTemp(0).Delete()
                End While
                ' Example: estimate 12 holding objects 4 and 9 leaves two copies in tDt, and the
                ' loop removes every Tip=2 row with Ext=4 and then every Tip=2 row with Ext=9.
                Dim tDt As New DataView(dtTemp)
                tDt.RowFilter = "Tip=3"
                For x As Integer = 0 To tDt.Count - 1
                    dvTemp.RowFilter = ("Tip=2 and Ext=" & tDt(x)("Nomer"))
                    While dvTemp.Count > 0
                        dvTemp(0).Delete()
                    End While
                Next
                ' AcceptChanges turns the pending Delete calls into real removals, so the deleted
                ' rows are gone from the table that is written.
                dsTemp.AcceptChanges()
                WriteXmlFile(dsTemp, smPath & "\Корзина\info.x")    'удалили из базы сметы
                Try
                    ' Корзина file names follow the tree. Example: "xS12" is 12.St. Its child
                    ' "xL3" is 3.L12. Its child "xO4" is 4.O12, and a child of that object
                    ' numbered 7 is 7.4. Mid(…, 3) drops the "x" and the one-letter kind.
                    File.Delete(smPath & "\Корзина\" & Mid(selnode.Tag, 3) & ".St")
                    For Each treenode1 In selnode.Nodes
                        If Mid(treenode1.Tag, 1, 2) = "xL" Then
                            File.Delete(smPath & "\Корзина\" & Mid(treenode1.Tag, 3) & ".L" & Mid(selnode.Tag, 3))
                        ElseIf Mid(treenode1.Tag, 1, 2) = "xO" Then
                            File.Delete(smPath & "\Корзина\" & Mid(treenode1.Tag, 3) & ".O" & Mid(selnode.Tag, 3))
                            For Each treenode2 In treenode1.Nodes
                                File.Delete(smPath & "\Корзина\" & Mid(treenode2.Tag, 3) & "." & Mid(treenode1.Tag, 3))
                            Next
                        End If
                    Next
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf Mid(selnode.Tag, 1, 2) = "xO" And selnode.Parent.Tag = "P" Then     'Удаляем объект из корзины
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\Корзина\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                dvTemp.RowFilter = "Tip=1 and Nomer=" & Mid(selnode.Tag, 3)     'удаляем Объект из базы
                dvTemp(0).Delete()
                dvTemp.RowFilter = "Tip=2 and Ext=" & Mid(selnode.Tag, 3)       'находим Сметы и удаляем
                While dvTemp.Count > 0
                    dvTemp(0).Delete()
                End While
                dsTemp.AcceptChanges()
                WriteXmlFile(dsTemp, smPath & "\Корзина\info.x")    'удалили из базы сметы
                Try
                    File.Delete(smPath & "\Корзина\" & Mid(selnode.Tag, 3) & ".O")
                    For Each treenode1 In selnode.Nodes
                        File.Delete(smPath & "\Корзина\" & Mid(treenode1.Tag, 3) & "." & Mid(selnode.Tag, 3))
                    Next
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf Mid(selnode.Tag, 1, 2) = "xL" And selnode.Parent.Tag = "P" Then 'Удаляем папку из корзины
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\Корзина\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                dvTemp.RowFilter = "Tip=0 and Nomer=" & Mid(selnode.Tag, 3)     'удаляем Объект из базы
                dvTemp(0).Delete()
                dsTemp.AcceptChanges()
                WriteXmlFile(dsTemp, smPath & "\Корзина\info.x")
                Try
                    File.Delete(smPath & "\Корзина\" & Mid(selnode.Tag, 3) & ".0")
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf shKey And Mid(selnode.Tag, 1, 1) = "S" Then      'удаляем Смету с Shift
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                dvTemp.RowFilter = "Tip=5 and Nomer=" & Mid(selnode.Tag, 2)     'удаляем смету из базы
                dvTemp(0).Delete()
                dvTemp.RowFilter = "Tip=4 and Ext=" & Mid(selnode.Tag, 2)       'находим ЛС и удаляем
                While dvTemp.Count > 0
                    dvTemp(0).Delete()
                End While
                dvTemp.RowFilter = "Tip=3 and Ext=" & Mid(selnode.Tag, 2)
                While dvTemp.Count > 0
                    row = dtTemp.NewRow
                    row("Folder") = dvTemp(0)("Folder")
                    row("Nomer") = dvTemp(0)("Nomer")
                    row("Ext") = dvTemp(0)("Ext")
                    row("Tip") = dvTemp(0)("Tip")
                    row("Naim") = dvTemp(0)("Naim")
                    row("Nomm") = dvTemp(0)("Nomm")
                    row("Vid") = dvTemp(0)("Vid")
                    row("S1") = dvTemp(0)("S1")
                    row("S2") = dvTemp(0)("S2")
                    row("R") = dvTemp(0)("R")
                    row("G") = dvTemp(0)("G")
                    dtTemp.Rows.Add(row)
                    dvTemp(0).Delete()
                End While
                Dim tDt As New DataView(dtTemp)
                tDt.RowFilter = "Tip=3"
                For x As Integer = 0 To tDt.Count - 1
                    dvTemp.RowFilter = ("Tip=2 and Ext=" & tDt(x)("Nomer"))
                    While dvTemp.Count > 0
                        dvTemp(0).Delete()
                    End While
                Next
                dsTemp.AcceptChanges()
                WriteXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                Try
                    File.Delete(smPath & "\" & selnode.Parent.Text & "\" & Mid(selnode.Tag, 2) & ".St")
                    For Each treenode1 In selnode.Nodes
                        If Mid(treenode1.Tag, 1, 1) = "L" Then
                            File.Delete(smPath & "\" & selnode.Parent.Text & "\" & Mid(treenode1.Tag, 2) & ".L" & Mid(selnode.Tag, 2))
                        ElseIf Mid(treenode1.Tag, 1, 1) = "O" Then
                            File.Delete(smPath & "\" & selnode.Parent.Text & "\" & Mid(treenode1.Tag, 2) & ".O" & Mid(selnode.Tag, 2))
                            For Each treenode2 In treenode1.Nodes
                                File.Delete(smPath & "\" & selnode.Parent.Text & "\" & Mid(treenode2.Tag, 2) & "." & Mid(treenode1.Tag, 2))
                            Next
                        End If
                    Next
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf shKey And Mid(selnode.Tag, 1, 1) = "O" And Mid(selnode.Parent.Tag, 1, 1) = "P" Then      'удаляем Объект с Shift
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                dvTemp.RowFilter = "Tip=1 and Nomer=" & Mid(selnode.Tag, 2)     'удаляем Объект из базы
                dvTemp(0).Delete()
                dvTemp.RowFilter = "Tip=2 and Ext=" & Mid(selnode.Tag, 2)       'находим Сметы и удаляем
                While dvTemp.Count > 0
                    dvTemp(0).Delete()
                End While
                dsTemp.AcceptChanges()
                WriteXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                Try
                    File.Delete(smPath & "\" & selnode.Parent.Text & "\" & Mid(selnode.Tag, 2) & ".O")
                    For Each treenode1 In selnode.Nodes
                        File.Delete(smPath & "\" & selnode.Parent.Text & "\" & Mid(treenode1.Tag, 2) & "." & Mid(selnode.Tag, 2))
                    Next
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf shKey And Mid(selnode.Tag, 1, 1) = "L" And selnode.Parent.Tag = "P" Then    'удаляем Папку с Shift
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                dvTemp.RowFilter = "Tip=0 and Nomer=" & Mid(selnode.Tag, 2)     'удаляем Папку из базы
                dvTemp(0).Delete()
                dsTemp.AcceptChanges()
                WriteXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")    'удалили из базы объекты
                Try
                    File.Delete(smPath & "\" & selnode.Parent.Text & "\" & Mid(selnode.Tag, 2) & ".0")
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf Not shKey And Mid(selnode.Tag, 1, 1) = "S" Then      'удаляем Смету в Корзину
                Try
                    ' CShort throws for a tag number that is not numeric or does not fit Int16,
                    ' and the Catch shows it. sKey keeps the number as text, so "S012" gives "12".
                    sKey = CShort(Mid(selnode.Tag, 2))
                    shKey1 = sKey
                    dsTemp.Clear()
                    ReadXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                    dvTemp = New DataView(dsTemp.Tables(0))
                    'Перенос Сметы в корзину
                    dvTemp.RowFilter = "Tip=5 and Nomer=" & shKey1  'Удаляем основную запись
                    ' Naim, Nomm, R and G are saved before the delete so the Tip=5 row can be
                    ' rebuilt in Корзина; Vid is rewritten as 0 and S1, S2 are not carried over.
                    Naimx = dvTemp(0)("Naim")
                    Nomx = dvTemp(0)("Nomm")
                    Tx = dvTemp(0)("R")
                    Pr = dvTemp(0)("G")
                    dvTemp(0).Delete()
                    ' The Tip=4 rows are buffered in dtTemp so they can be re-added to Корзина
                    ' with their Ext pointed at the new estimate number.
                    dvTemp.RowFilter = "Tip=4 and Ext=" & shKey1    'удаляем Локальные сметы
                    While dvTemp.Count > 0
                        row = dtTemp.NewRow
                        row("Folder") = dvTemp(0)("Folder")
                        row("Nomer") = dvTemp(0)("Nomer")
                        row("Ext") = dvTemp(0)("Ext")
                        row("Tip") = dvTemp(0)("Tip")
                        row("Naim") = dvTemp(0)("Naim")
                        row("Nomm") = dvTemp(0)("Nomm")
                        row("Vid") = dvTemp(0)("Vid")
                        row("S1") = dvTemp(0)("S1")
                        row("S2") = dvTemp(0)("S2")
                        row("R") = dvTemp(0)("R")
                        row("G") = dvTemp(0)("G")
                        dtTemp.Rows.Add(row)
                        dvTemp(0).Delete()
                    End While
                    dsTemp.AcceptChanges()
                    ' Under late binding, sKey + 1 on a String does numeric addition and stores
                    ' the result back as text. Example: estimate 7, with 7.St and 8.St already in
                    ' Корзина, gets number 9. Only .St files are checked, so the number is free
                    ' among estimates.
                    While File.Exists(smPath & "\Корзина\" & sKey & ".St")
                        sKey = sKey + 1
                    End While
                    File.Move(smPath & "\" & selnode.Parent.Text & "\" & Mid(selnode.Tag, 2) & ".St", smPath & "\Корзина\" & sKey & ".St")
                    ' The folder index written here has lost only the Tip=5 and Tip=4 rows; its
                    ' Tip=3 and Tip=2 rows stay until the second pass rereads this file.
                    WriteXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                    dsTemp.Clear()
                    ReadXmlFile(dsTemp, smPath & "\Корзина\info.x")
                    ' Folder records which directory the estimate came from, Nomer is the free
                    ' number, and Ext is 0 for a top-level estimate.
                    row = dsTemp.Tables(0).NewRow
                    row("Folder") = selnode.Parent.Text
                    row("Nomer") = sKey
                    row("Ext") = 0
                    row("Tip") = 5
                    row("Naim") = Naimx
                    row("Nomm") = Nomx
                    row("Vid") = 0
                    row("R") = Tx
                    row("G") = Pr
                    dsTemp.Tables(0).Rows.Add(row)
                    ' Each Tip=4 row keeps its own Nomer, and Ext is pointed at sKey to match the
                    ' files renamed {l}.L{sKey} below.
                    For Each rowsrc In dtTemp.Rows
                        row = dsTemp.Tables(0).NewRow
                        row("Folder") = selnode.Parent.Text
                        row("Nomer") = rowsrc("Nomer")
                        row("Tip") = rowsrc("Tip")
                        row("Naim") = rowsrc("Naim")
                        row("Nomm") = rowsrc("Nomm")
                        row("Vid") = rowsrc("Vid")
                        row("S1") = rowsrc("S1")
                        row("S2") = rowsrc("S2")
                        row("Ext") = sKey
                        row("R") = rowsrc("R")
                        row("G") = rowsrc("G")
                        dsTemp.Tables(0).Rows.Add(row)
                    Next
                    dsTemp.AcceptChanges()
                    WriteXmlFile(dsTemp, smPath & "\Корзина\info.x")    'переместили файлы в корзину, добавили запись в базу
                    ' treenode is the single new TreeNode created at the top; it is attached under
                    ' the root whose text is Корзина and becomes the parent of every cloned child
                    ' added later in this branch.
                    For Each treenode1 In TreeDB.Nodes
                        If treenode1.Text = "Корзина" Then
                            treenode.Text = selnode.Text
                            treenode.Tag = "xS" & sKey
                            treenode.ImageIndex = 11
                            treenode.SelectedImageIndex = 12
                            treenode1.Nodes.Add(treenode)
                            Exit For
                        End If
                    Next
                    For Each treenode1 In selnode.Nodes
                        ' The parent test always holds here, because treenode1.Parent is selnode.
                        ' The L number is kept and only the suffix changes: 3.L7 becomes 3.L9.
                        If Mid(treenode1.Tag, 1, 1) = "L" And Mid(treenode1.Parent.Tag, 1, 1) = "S" Then
                            File.Move(smPath & "\" & selnode.Parent.Text & "\" & Mid(treenode1.Tag, 2) & ".L" & Mid(selnode.Tag, 2), smPath & "\Корзина\" & Mid(treenode1.Tag, 2) & ".L" & sKey)
                            treenode2 = treenode1.Clone
                            treenode2.Tag = "x" & treenode2.Tag
                            treenode.Nodes.Add(treenode2)
                        End If
                    Next
                    ' Second pass. dtTemp is emptied and refilled with the Tip=3 rows, whose Ext
                    ' temporarily holds each object's new Корзина number, followed by the Tip=2
                    ' rows pointed at those new numbers.
                    dtTemp.Clear()
                    dsTemp.Clear()
                    ReadXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                    dvTemp = New DataView(dsTemp.Tables(0))
                    '-------------------------------------------------------------------
                    dvTemp.RowFilter = "Tip=3 and Ext=" & shKey1  'Удаляем объекты из сметы
                    While dvTemp.Count > 0
                        shKey2 = dvTemp(0)("Nomer")
                        Dim key As Int16 = shKey2
                        ' The pattern {n}.O* matches both top-level object files {n}.O and
                        ' estimate objects {n}.O{s}, so the number found is free among all objects
                        ' in Корзина. Dir returns an empty string when nothing matches. Example:
                        ' object 4, with 4.O and 5.O2 present, gets number 6.
                        sKey1 = Dir(smPath & "\Корзина\" & shKey2.ToString & ".O*", FileAttribute.Normal)
                        While sKey1 <> ""
                            shKey2 = shKey2 + 1
                            sKey1 = Dir(smPath & "\Корзина\" & shKey2.ToString & ".O*", FileAttribute.Normal)
                        End While
                        ' key still holds the original number for the source file name, because
                        ' shKey2 may have been advanced; the file becomes {new}.O{sKey}, for
                        ' example 4.O7 becomes 6.O9.
                        File.Move(smPath & "\" & selnode.Parent.Text & "\" & key.ToString & ".O" & shKey1.ToString, smPath & "\Корзина\" & shKey2.ToString & ".O" & sKey)
                        row = dtTemp.NewRow
                        row("Nomer") = dvTemp(0)("Nomer")
                        ' Ext holds the new object number only inside dtTemp; at the final copy it
                        ' is moved into Nomer and Ext becomes sKey.
                        row("Ext") = shKey2
                        row("Tip") = dvTemp(0)("Tip")
                        row("Naim") = dvTemp(0)("Naim")
                        row("Nomm") = dvTemp(0)("Nomm")
                        row("Vid") = dvTemp(0)("Vid")
                        row("S1") = dvTemp(0)("S1")
                        row("S2") = dvTemp(0)("S2")
                        row("R") = dvTemp(0)("R")
                        row("G") = dvTemp(0)("G")
                        dtTemp.Rows.Add(row)
                        dvTemp(0).Delete()
                    End While
                    ' tDt filters on Tip=3, so the Tip=2 rows added to dtTemp inside this loop do
                    ' not enter the view, and its count stays fixed while x runs.
                    Dim tDt As New DataView(dtTemp)        'находим объекты
                    tDt.RowFilter = "Tip=3"
                    For x As Integer = 0 To tDt.Count - 1
                        dvTemp.RowFilter = ("Tip=2 and Ext=" & tDt(x)("Nomer"))    'находим деталировки
                        While dvTemp.Count > 0
                            row = dtTemp.NewRow     'создаем запись для всех деталировок
                            row("Nomer") = dvTemp(0)("Nomer")
                            ' Each child row gets the object's new number as Ext, so in Корзина it
                            ' links to the renumbered object, for example Ext 6 instead of 4.
                            row("Ext") = tDt(x)("Ext")
                            row("Tip") = dvTemp(0)("Tip")
                            row("Naim") = dvTemp(0)("Naim")
                            row("Nomm") = dvTemp(0)("Nomm")
                            row("Vid") = dvTemp(0)("Vid")
                            row("S1") = dvTemp(0)("S1")
                            row("S2") = dvTemp(0)("S2")
                            row("R") = dvTemp(0)("R")
                            row("G") = dvTemp(0)("G")
                            dtTemp.Rows.Add(row)
                            dvTemp(0).Delete()
                        End While
                    Next
                    dsTemp.AcceptChanges()
                    WriteXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                    dsTemp.Clear()
                    ReadXmlFile(dsTemp, smPath & "\Корзина\info.x")
                    For Each rowsrc In dtTemp.Rows
                        row = dsTemp.Tables(0).NewRow
                        row("Folder") = selnode.Parent.Text
                        ' For a Tip=3 row the temporary Ext becomes Nomer and the new estimate
                        ' number becomes Ext. For example, object 4 of estimate 7 is stored as
                        ' Nomer 6 with Ext 9. Tip=2 rows are copied as buffered, with Ext already
                        ' set to the new object number.
                        If rowsrc("Tip") = 3 Then
                            row("Nomer") = rowsrc("Ext")
                            row("Ext") = sKey
                            For Each treenode1 In selnode.Nodes
                                ' The row's Nomer still holds the original object number, which is
                                ' how it is paired with selnode's O child; the string-to-object
                                ' comparison relies on late binding.
                                If Mid(treenode1.Tag, 1, 1) = "O" And Mid(treenode1.Tag, 2) = rowsrc("Nomer") Then
                                    treenode2 = New TreeNode
                                    treenode2.Text = rowsrc("Naim").ToString
                                    treenode2.Tag = "xO" & rowsrc("Ext").ToString
                                    treenode2.ImageIndex = 14
                                    treenode2.SelectedImageIndex = 9
                                    For Each treenode3 In treenode1.Nodes
                                        ' Each child file of the object gets the new object number
                                        ' as its suffix, for example 7.4 becomes 7.6, matching the
                                        ' Ext written for its Tip=2 row.
                                        File.Move(smPath & "\" & selnode.Parent.Text & "\" & Mid(treenode3.Tag, 2) & "." & Mid(treenode1.Tag, 2), smPath & "\Корзина\" & Mid(treenode3.Tag, 2) & "." & rowsrc("Ext").ToString)
                                        treenode4 = treenode3.Clone
                                        treenode4.Tag = "x" & treenode4.Tag
                                        treenode2.Nodes.Add(treenode4)
                                    Next
                                    treenode.Nodes.Add(treenode2)
                                End If
                            Next
                        Else
                            row("Nomer") = rowsrc("Nomer")
                            row("Ext") = rowsrc("Ext")
                        End If
                        row("Tip") = rowsrc("Tip")
                        row("Naim") = rowsrc("Naim")
                        row("Nomm") = rowsrc("Nomm")
                        row("Vid") = rowsrc("Vid")
                        row("S1") = rowsrc("S1")
                        row("S2") = rowsrc("S2")
                        row("R") = rowsrc("R")
                        row("G") = rowsrc("G")
                        dsTemp.Tables(0).Rows.Add(row)
                    Next
                    dsTemp.AcceptChanges()
                    WriteXmlFile(dsTemp, smPath & "\Корзина\info.x")        'перешение объектов в корзину
                    ' selnode is removed only after every move and index write in the Try has
                    ' completed; any exception skips this and shows the error.
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
            ElseIf Not shKey And Mid(selnode.Tag, 1, 1) = "O" And Mid(selnode.Parent.Tag, 1, 1) = "P" Then    '_____________________________________________________________________________
                'Перемещаем Объекты в корзину
                sKey = CShort(Mid(selnode.Tag, 2)).ToString
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                'Перенос Сметы в корзину
                dvTemp.RowFilter = "Tip=1 and Nomer=" & sKey  'Удаляем основную запись
                ' The object's Naim, Nomm, R and G are saved to rebuild its Tip=1 row in Корзина,
                ' where Vid is set to 0 and S1, S2 are left unset.
                Naimx = dvTemp(0)("Naim")
                Nomx = dvTemp(0)("Nomm")
                Tx = dvTemp(0)("R")
                Pr = dvTemp(0)("G")
                dvTemp(0).Delete()
                ' The object's Tip=2 child rows are buffered before deletion so they can be
                ' re-added in Корзина pointing at the object's new number.
                dvTemp.RowFilter = "Tip=2 and Ext=" & sKey    'удаляем Сметы
                While dvTemp.Count > 0
                    row = dtTemp.NewRow
                    row("Folder") = dvTemp(0)("Folder")
                    row("Nomer") = dvTemp(0)("Nomer")
                    row("Ext") = dvTemp(0)("Ext")
                    row("Tip") = dvTemp(0)("Tip")
                    row("Naim") = dvTemp(0)("Naim")
                    row("Nomm") = dvTemp(0)("Nomm")
                    row("Vid") = dvTemp(0)("Vid")
                    row("S1") = dvTemp(0)("S1")
                    row("S2") = dvTemp(0)("S2")
                    row("R") = dvTemp(0)("R")
                    row("G") = dvTemp(0)("G")
                    dtTemp.Rows.Add(row)
                    dvTemp(0).Delete()
                End While
                dsTemp.AcceptChanges()
                ' The source index is written only after the file move, so an exception in the
                ' Try below leaves the rows in the source with the files.
                Try
                    'а теперь переместим папку в корзину
                    sKey1 = Dir(smPath & "\Корзина\" & sKey & ".O*", FileAttribute.Normal)
                    ' This uses the same numbering rule as objects moved with an estimate: the
                    ' number is advanced until no {n}.O* file exists in Корзина, keeping object
                    ' numbers unique across both kinds.
                    While sKey1 <> ""
                        sKey = sKey + 1
                        sKey1 = Dir(smPath & "\Корзина\" & sKey & ".O*", FileAttribute.Normal)
                    End While
                    File.Move(smPath & "\" & selnode.Parent.Text & "\" & Mid(selnode.Tag, 2) & ".O", smPath & "\Корзина\" & sKey & ".O")
                    WriteXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                    dsTemp.Clear()
                    ReadXmlFile(dsTemp, smPath & "\Корзина\info.x")
                    row = dsTemp.Tables(0).NewRow
                    row("Folder") = selnode.Parent.Text
                    row("Nomer") = sKey
                    row("Ext") = 0
                    row("Tip") = 1
                    row("Vid") = 0
                    row("Naim") = Naimx
                    row("Nomm") = Nomx
                    row("R") = Tx
                    row("G") = Pr
                    dsTemp.Tables(0).Rows.Add(row)
                    ' Child rows keep their Nomer and take Ext = sKey, matching the child files
                    ' renamed {c}.{sKey} further down.
                    For Each rowsrc In dtTemp.Rows
                        row = dsTemp.Tables(0).NewRow
                        row("Folder") = selnode.Parent.Text
                        row("Nomer") = rowsrc("Nomer")
                        row("Tip") = rowsrc("Tip")
                        row("Naim") = rowsrc("Naim")
                        row("Nomm") = rowsrc("Nomm")
                        row("Vid") = rowsrc("Vid")
                        row("S1") = rowsrc("S1")
                        row("S2") = rowsrc("S2")
                        row("Ext") = sKey
                        row("R") = rowsrc("R")
                        row("G") = rowsrc("G")
                        dsTemp.Tables(0).Rows.Add(row)
                    Next
                    dsTemp.AcceptChanges()
                    WriteXmlFile(dsTemp, smPath & "\Корзина\info.x")
                    ' The new trash node is tagged "xO" plus the new number, so a later permanent
                    ' delete finds {n}.O and its children under that number.
                    For Each treenode1 In TreeDB.Nodes
                        If treenode1.Text = "Корзина" Then
                            treenode.Text = selnode.Text
                            treenode.Tag = "xO" & sKey
                            treenode.ImageIndex = 1
                            treenode.SelectedImageIndex = 9
                            treenode1.Nodes.Add(treenode)
                            Exit For
                        End If
                    Next
                    ' Every child node of the object is treated as one file named {c}.{object
                    ' number}, without checking its tag.
                    For Each treenode1 In selnode.Nodes
                        File.Move(smPath & "\" & selnode.Parent.Text & "\" & Mid(treenode1.Tag, 2) & "." & Mid(selnode.Tag, 2), smPath & "\Корзина\" & Mid(treenode1.Tag, 2) & "." & sKey)
                        treenode2 = treenode1.Clone
                        treenode2.Tag = "x" & treenode2.Tag
                        treenode.Nodes.Add(treenode2)
                    Next
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
                '____________________________________________________________________________
            ElseIf Not shKey And Mid(selnode.Tag, 1, 1) = "L" And selnode.Parent.Tag = "P" Then 'перемещаем папку в корзину
                ' CShort here runs before any Try, so a tag number that is not numeric or does not
                ' fit Int16 throws out of DelNode.
                sKey = CShort(Mid(selnode.Tag, 2)).ToString
                dsTemp.Clear()
                ReadXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                dvTemp = New DataView(dsTemp.Tables(0))
                'Запоминаем папку
                dvTemp.RowFilter = "Tip=0 and Nomer=" & sKey  'Удаляем основную запись
                ' All fields, including Vid, S1 and S2, are saved so the Tip=0 row is rebuilt in
                ' Корзина without losing any value.
                Naimx = dvTemp(0)("Naim")
                Nomx = dvTemp(0)("Nomm")
                Vdx = dvTemp(0)("Vid")
                Sx1 = dvTemp(0)("S1")
                Sx2 = dvTemp(0)("S2")
                Tx = dvTemp(0)("R")
                Pr = dvTemp(0)("G")
                dvTemp(0).Delete()
                dsTemp.AcceptChanges()
                Try
                    'а теперь переместим папку в корзину
                    While File.Exists(smPath & "\Корзина\" & sKey & ".0")
                        sKey = sKey + 1
                    End While
                    ' The file is moved before the folder index is written; if the move throws,
                    ' the folder's info.x on disk still lists the item next to its file.
                    File.Move(smPath & "\" & selnode.Parent.Text & "\" & Mid(selnode.Tag, 2) & ".0", smPath & "\Корзина\" & sKey & ".0")
                    WriteXmlFile(dsTemp, smPath & "\" & selnode.Parent.Text & "\info.x")
                    dsTemp.Clear()
                    ReadXmlFile(dsTemp, smPath & "\Корзина\info.x")
                    row = dsTemp.Tables(0).NewRow
                    row("Folder") = selnode.Parent.Text
                    row("Nomer") = sKey
                    row("Ext") = 0
                    row("Tip") = 0
                    row("Naim") = Naimx
                    row("Nomm") = Nomx
                    row("Vid") = Vdx
                    row("S1") = Sx1
                    row("S2") = Sx2
                    row("R") = Tx
                    row("G") = Pr
                    dsTemp.Tables(0).Rows.Add(row)
                    dsTemp.AcceptChanges()
                    WriteXmlFile(dsTemp, smPath & "\Корзина\info.x")
                    ' The new node is tagged "xL" plus the new number, which the xL branch turns
                    ' back into the file name {n}.0.
                    For Each treenode1 In TreeDB.Nodes
                        If treenode1.Text = "Корзина" Then
                            treenode.Text = selnode.Text
                            treenode.Tag = "xL" & sKey
                            treenode.ImageIndex = 2
                            treenode.SelectedImageIndex = 5
                            treenode1.Nodes.Add(treenode)
                            Exit For
                        End If
                    Next
                    selnode.Remove()
                Catch ex As System.Exception
                    MessageBox.Show(ex.ToString)
                End Try
                '____________________________________________________________________
            Else
                ' Reached by any node that no branch above handles, such as an O or L node whose
                ' parent is an S node, or an x-tagged node nested under another trash item;
                ' nothing has been changed by this point.
                MessageBox.Show("Удаление сметы - " & selnode.Text & " невозможно." & vbLf & "Смета используется в объекте", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If

    End Sub

End Class
