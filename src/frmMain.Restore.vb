' Restores an entry from the recycle bin folder Корзина under smPath back into the folder it came
' from, both on disk and in the TreeDB tree. The handler reads the index schema from sPath, loads
' the bin's info.x and picks the entry's rows by Tip and Nomer. It also takes out the rows of the
' entry's children, which point to it through Ext. It then creates the target folder if needed,
' finds a free number there and moves the files. Last, it writes the reduced bin index, appends
' the renumbered rows to the target's info.x and rebuilds the matching tree nodes. The Tag prefix
' of the selected node (xO, xL or xS) decides which of three record layouts is restored.
#Region " Imports "

Imports System.IO


#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Базовые файлы "

#Region " Удаление в корзину / восстановление "

#Region " Удаление из корзины "

    ''' <summary>
    ''' Handles the restore command for the node selected in TreeDB. Three kinds of node are
    ''' restored: an xO or xL node whose parent has Tag "P", and any node tagged xS. Any other
    ''' selection shows an error and changes nothing. A restored entry gets the first free number at
    ''' or above its bin number in the target folder, and its children's file extensions and Ext
    ''' links are rewritten to that number.
    ''' </summary>
    Private Sub MUnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MUnDel.Click
        Dim ds As New DataSet, dt As New DataTable, dv As DataView, ttn As TreeNode, NewNom As Short, BinNom As Short, tn, tnp, tnCopy As TreeNode, tn2 As New TreeNode, dr1, dr As DataRow, Fol, Naim, Nomm, sFile As String, Vl, Vl1, RGv, RGr As Short, S1, S2 As Long, VIDf As Short
        ' The prompt names the top-level entry: the node itself when its parent is a "P" node,
        ' otherwise its parent, otherwise its grandparent.
        Dim tntn As TreeNode = TreeDB.SelectedNode
        Dim mr As DialogResult
        If tntn.Parent.Tag = "P" Then 'Папка
            mr = MessageBox.Show("Восстановить - " + tntn.Text + " из корзины?", "Восстановление", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ElseIf tntn.Parent.Parent.Tag = "P" Then
            mr = MessageBox.Show("Восстановить - " + tntn.Parent.Text + " из корзины?", "Восстановление", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        Else
            mr = MessageBox.Show("Восстановить - " + tntn.Parent.Parent.Text + " из корзины?", "Восстановление", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        End If

        ' Answering No or closing the dialog leaves everything untouched.
        If mr = DialogResult.Yes Then

            ds.ReadXmlSchema(sPath + "\dsFol.xsd")
            ' dt gets the index columns but none of the rows; it holds the rows pulled out of the
            ' bin until they are appended to the target folder's index.
            dt = ds.Tables(0).Clone

            ' The Folder column of each bin row gives the folder the entry is restored to.
            ReadXmlFile(ds, smPath + "\Корзина\info.x")
            dv = New DataView(ds.Tables(0))

            'Папка
            If Mid(tntn.Tag, 1, 2) = "xO" And tntn.Parent.Tag = "P" Then
                ' The number after the two-letter prefix is the entry's Nomer in the bin and the
                ' first candidate for its new number.
                NewNom = Mid(tntn.Tag, 3)
                BinNom = NewNom
                ' Tip 1 is the folder-kind entry itself; its children are Tip 2 rows whose Ext
                ' holds the parent's Nomer.
                dv.RowFilter = "Tip=1 and Nomer=" & BinNom
                Fol = dv.Item(0).Item("Folder")
                Naim = dv.Item(0).Item("Naim")
                Nomm = dv.Item(0).Item("Nomm")
                RGv = dv.Item(0).Item("R")
                RGr = dv.Item(0).Item("G")
                dv.Item(0).Delete()
                dv.RowFilter = "Tip=2 and Ext=" & BinNom
                ' Deleting a row drops it out of the filtered view, so Item(0) is always the next
                ' remaining child and the loop ends when none is left.
                While dv.Count > 0
                    dr1 = dt.NewRow
                    dr1.Item("Folder") = dv.Item(0).Item("Folder")
                    dr1.Item("Nomer") = dv.Item(0).Item("Nomer")
                    dr1.Item("Ext") = dv.Item(0).Item("Ext")
                    dr1.Item("Tip") = dv.Item(0).Item("Tip")
                    dr1.Item("Naim") = dv.Item(0).Item("Naim")
                    dr1.Item("Nomm") = dv.Item(0).Item("Nomm")
                    dr1.Item("Vid") = dv.Item(0).Item("Vid")
                    dr1.Item("S1") = dv.Item(0).Item("S1")
                    dr1.Item("S2") = dv.Item(0).Item("S2")
                    dr1.Item("R") = dv.Item(0).Item("R")
                    dr1.Item("G") = dv.Item(0).Item("G")
                    dt.Rows.Add(dr1)
                    dv.Item(0).Delete()
                End While
                ' The bin index without the restored rows is written only after the file is moved (a
                ' failed move keeps the entry). ds is then emptied and reused for the target's index.
                ds.AcceptChanges()
                Dim bin As DataSet = ds.Copy()
                ds.Clear()

                Try

                    ' A missing folder is recreated hidden, with an index that has no rows (ds was
                    ' just cleared but keeps its schema). It also gets a new top-level tree node
                    ' through InsNode.
                    If Directory.Exists(smPath + "\" & Fol) = False Then
                        Directory.CreateDirectory(smPath + "\" & Fol)
                        SetAttr((smPath + "\" & Fol), vbHidden)
                        WriteXmlFile(ds, smPath + "\" & Fol & "\info.x")
                        tn = New TreeNode
                        tn.Text = Fol
                        tn.Tag = "P"
                        tn.ImageIndex = 0
                        tn.SelectedImageIndex = 4
                        InsNode(tn)

                    End If

                    ' The O* pattern matches both N.O and N.O<digits>, so numbers used by either
                    ' kind are skipped. Example: bin number 7 with 7.O and 8.O already in the
                    ' folder gives NewNom 9.
                    sFile = Dir(smPath + "\" & Fol & "\" + NewNom.ToString + ".O*", FileAttribute.Normal)
                    While sFile <> ""
                        NewNom = NewNom + 1
                        sFile = Dir(smPath + "\" & Fol & "\" + NewNom.ToString + ".O*", FileAttribute.Normal)
                    End While
                    File.Move(smPath + "\Корзина\" + BinNom.ToString + ".O", smPath + "\" & Fol & "\" + NewNom.ToString + ".O")
                    WriteXmlFile(bin, smPath + "\Корзина\info.x")

                    ' Reading into the cleared ds loads the target folder's existing rows, and the
                    ' restored rows are appended to them.
                    ReadXmlFile(ds, smPath + "\" + Fol + "\info.x")
                    dr1 = ds.Tables(0).NewRow
                    dr1.Item("Folder") = Fol
                    dr1.Item("Nomer") = NewNom
                    ' The entry itself gets Ext 0, while its children get the new number; S1 and
                    ' S2 are not set for this kind.
                    dr1.Item("Ext") = 0
                    dr1.Item("Tip") = 1
                    dr1.Item("Naim") = Naim
                    dr1.Item("Nomm") = Nomm
                    dr1.Item("Vid") = 0
                    dr1.Item("R") = RGv
                    dr1.Item("G") = RGr
                    ds.Tables(0).Rows.Add(dr1)

                    ' Children keep their own Nomer; only Ext is rewritten so that it points at
                    ' the parent's new number.
                    For Each dr1 In dt.Rows
                        dr = ds.Tables(0).NewRow
                        dr.Item("Folder") = Fol
                        dr.Item("Nomer") = dr1.Item("Nomer")
                        dr.Item("Tip") = dr1.Item("Tip")
                        dr.Item("Naim") = dr1.Item("Naim")
                        dr.Item("Nomm") = dr1.Item("Nomm")
                        dr.Item("Vid") = dr1.Item("Vid")
                        dr.Item("S1") = dr1.Item("S1")
                        dr.Item("S2") = dr1.Item("S2")
                        dr.Item("Ext") = NewNom
                        dr.Item("R") = dr1.Item("R")
                        dr.Item("G") = dr1.Item("G")
                        ds.Tables(0).Rows.Add(dr)
                    Next dr1
                    ds.AcceptChanges()
                    WriteXmlFile(ds, smPath + "\" + Fol + "\info.x")

                    ' The restored node goes under the first top-level node whose text equals the
                    ' folder name. If no node matches, tn2 is not attached, although the files and
                    ' indexes have already been updated.
                    For Each tn In TreeDB.Nodes
                        If tn.Text = Fol Then
                            tn2.Text = tntn.Text
                            tn2.Tag = "O" + NewNom.ToString
                            tn2.ImageIndex = 1
                            tn2.SelectedImageIndex = 9
                            tn.Nodes.Add(tn2)
                            Exit For
                        End If
                    Next tn

                    ' Child files are named <child Nomer>.<parent Nomer>, so a move only swaps the
                    ' extension: with bin number 7 and new number 9, 3.7 becomes 3.9. Each clone
                    ' drops the leading x from its tag.
                    For Each tn In tntn.Nodes
                        System.IO.File.Move(smPath + "\Корзина\" & Mid(tn.Tag, 3) & "." & Mid(tntn.Tag, 3), smPath + "\" + Fol + "\" + Mid(tn.Tag, 3) & "." & NewNom.ToString)
                        tnCopy = tn.Clone
                        tnCopy.Tag = Mid(tnCopy.Tag, 2)
                        tn2.Nodes.Add(tnCopy)
                    Next tn

                    ' The bin node is removed only after every move has succeeded; an exception
                    ' leaves it in place.
                    tntn.Remove()

                Catch ex As Exception
                    ' Any failure inside the Try is shown with its full text, and the steps
                    ' already done are not undone.
                    MessageBox.Show(ex.ToString)
                End Try
                'Объект

            ElseIf Mid(tntn.Tag, 1, 2) = "xL" And tntn.Parent.Tag = "P" Then
                'Объект
                NewNom = Mid(tntn.Tag, 3)
                BinNom = NewNom
                ' Tip 0 entries are restored alone, since no child rows are collected, and are
                ' stored in a single file whose extension is the digit 0.
                dv.RowFilter = "Tip=0 and Nomer=" & BinNom
                Fol = dv.Item(0).Item("Folder")
                Naim = dv.Item(0).Item("Naim")
                Nomm = dv.Item(0).Item("Nomm")
                ' Unlike the folder kind, this kind carries Vid, S1 and S2, which are copied to
                ' the new row.
                VIDf = dv.Item(0).Item("Vid")
                S1 = dv.Item(0).Item("S1")
                S2 = dv.Item(0).Item("S2")
                RGv = dv.Item(0).Item("R")
                RGr = dv.Item(0).Item("G")
                dv.Item(0).Delete()

                ds.AcceptChanges()
                Dim bin As DataSet = ds.Copy()
                ds.Clear()

                Try
                    If Directory.Exists(smPath + "\" & Fol) = False Then
                        Directory.CreateDirectory(smPath + "\" & Fol)
                        SetAttr((smPath + "\" & Fol), vbHidden)
                        WriteXmlFile(ds, smPath + "\" & Fol & "\info.x")
                        tn = New TreeNode
                        tn.Text = Fol
                        tn.Tag = "P"
                        tn.ImageIndex = 0
                        tn.SelectedImageIndex = 4
                        InsNode(tn)
                    End If
                    ' Only the exact N.0 name is checked: bin number 4 with 4.0 taken becomes 5 if
                    ' 5.0 is free.
                    While File.Exists(smPath + "\" & Fol & "\" + NewNom.ToString + ".0")
                        NewNom = NewNom + 1
                    End While
                    File.Move(smPath + "\Корзина\" + BinNom.ToString + ".0", smPath + "\" & Fol & "\" + NewNom.ToString + ".0")
                    ' Written after the move, so a failed move keeps the entry in the bin index.
                    WriteXmlFile(bin, smPath + "\Корзина\info.x")

                    ReadXmlFile(ds, smPath + "\" + Fol + "\info.x")
                    dr1 = ds.Tables(0).NewRow
                    dr1.Item("Folder") = Fol
                    dr1.Item("Nomer") = NewNom
                    dr1.Item("Ext") = 0
                    dr1.Item("Tip") = 0
                    dr1.Item("Naim") = Naim
                    dr1.Item("Nomm") = Nomm
                    dr1.Item("Vid") = VIDf
                    dr1.Item("S1") = S1
                    dr1.Item("S2") = S2
                    dr1.Item("R") = RGv
                    dr1.Item("G") = RGr

                    ds.Tables(0).Rows.Add(dr1)
                    ds.AcceptChanges()
                    WriteXmlFile(ds, smPath + "\" + Fol + "\info.x")

                    For Each tn In TreeDB.Nodes
                        If tn.Text = Fol Then
                            tn2.Text = tntn.Text
                            tn2.Tag = "L" + NewNom.ToString
                            tn2.ImageIndex = 2
                            tn2.SelectedImageIndex = 5
                            tn.Nodes.Add(tn2)
                            Exit For
                        End If
                    Next tn

                    tntn.Remove()

                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
                'Стройка
            ElseIf Mid(tntn.Tag, 1, 2) = "xS" Then
                ' In this branch the row lookups are inside the Try, so a missing bin row is
                ' reported through the message box.
                Try

                    NewNom = Mid(tntn.Tag, 3)
                    BinNom = NewNom
                    ' Tip 5 is the construction row; Tip 4 rows whose Ext equals its bin number
                    ' are attached directly to it.
                    dv.RowFilter = "Tip=5 and Nomer=" & BinNom
                    Fol = dv.Item(0).Item("Folder")
                    Naim = dv.Item(0).Item("Naim")
                    Nomm = dv.Item(0).Item("Nomm")
                    RGv = dv.Item(0).Item("R")
                    RGr = dv.Item(0).Item("G")
                    dv.Item(0).Delete()
                    dv.RowFilter = "Tip=4 and Ext=" & BinNom
                    While dv.Count > 0
                        dr1 = dt.NewRow
                        dr1.Item("Folder") = dv.Item(0).Item("Folder")
                        dr1.Item("Nomer") = dv.Item(0).Item("Nomer")
                        dr1.Item("Ext") = dv.Item(0).Item("Ext")
                        dr1.Item("Tip") = dv.Item(0).Item("Tip")
                        dr1.Item("Naim") = dv.Item(0).Item("Naim")
                        dr1.Item("Nomm") = dv.Item(0).Item("Nomm")
                        dr1.Item("Vid") = dv.Item(0).Item("Vid")
                        dr1.Item("S1") = dv.Item(0).Item("S1")
                        dr1.Item("S2") = dv.Item(0).Item("S2")
                        dr1.Item("R") = dv.Item(0).Item("R")
                        dr1.Item("G") = dv.Item(0).Item("G")
                        dt.Rows.Add(dr1)
                        dv.Item(0).Delete()
                    End While
                    ds.AcceptChanges()
                    Dim bin As DataSet = ds.Copy()
                    ds.Clear()

                    If Directory.Exists(smPath + "\" & Fol) = False Then
                        Directory.CreateDirectory(smPath + "\" & Fol)
                        SetAttr((smPath + "\" & Fol), vbHidden)
                        WriteXmlFile(ds, smPath + "\" & Fol & "\info.x")
                        tn = New TreeNode
                        tn.Text = Fol
                        tn.Tag = "P"
                        tn.ImageIndex = 0
                        tn.SelectedImageIndex = 4
                        InsNode(tn)

                    End If

                    ' Collisions are checked against N.St only.
                    While File.Exists(smPath + "\" & Fol & "\" + NewNom.ToString + ".St")
                        NewNom = NewNom + 1
                    End While
                    File.Move(smPath + "\Корзина\" + BinNom.ToString + ".St", smPath + "\" & Fol & "\" + NewNom.ToString + ".St")
                    ' This first bin write drops only the Tip 5 and Tip 4 rows; the Tip 3 rows and
                    ' their children leave in a second write further down.
                    WriteXmlFile(bin, smPath + "\Корзина\info.x")

                    ReadXmlFile(ds, smPath + "\" + Fol + "\info.x")
                    dr1 = ds.Tables(0).NewRow
                    dr1.Item("Folder") = Fol
                    dr1.Item("Nomer") = NewNom
                    dr1.Item("Ext") = 0
                    dr1.Item("Tip") = 5
                    dr1.Item("Naim") = Naim
                    dr1.Item("Nomm") = Nomm
                    dr1.Item("Vid") = 0
                    dr1.Item("R") = RGv
                    dr1.Item("G") = RGr
                    ds.Tables(0).Rows.Add(dr1)

                    For Each dr1 In dt.Rows
                        dr = ds.Tables(0).NewRow
                        dr.Item("Folder") = Fol
                        dr.Item("Nomer") = dr1.Item("Nomer")
                        dr.Item("Tip") = dr1.Item("Tip")
                        dr.Item("Naim") = dr1.Item("Naim")
                        dr.Item("Nomm") = dr1.Item("Nomm")
                        dr.Item("Vid") = dr1.Item("Vid")
                        dr.Item("S1") = dr1.Item("S1")
                        dr.Item("S2") = dr1.Item("S2")
                        dr.Item("Ext") = NewNom
                        dr.Item("R") = dr1.Item("R")
                        dr.Item("G") = dr1.Item("G")
                        ds.Tables(0).Rows.Add(dr)
                    Next dr1
                    ds.AcceptChanges()
                    WriteXmlFile(ds, smPath + "\" + Fol + "\info.x")

                    For Each tn In TreeDB.Nodes
                        If tn.Text = Fol Then
                            tn2.Text = tntn.Text
                            tn2.Tag = "S" + NewNom.ToString
                            tn2.ImageIndex = 11
                            tn2.SelectedImageIndex = 12
                            tn.Nodes.Add(tn2)
                            Exit For
                        End If
                    Next tn

                    ' Only xL children are moved in this pass. Their files are named <child
                    ' Nomer>.L<construction Nomer>, so bin number 2 and new number 6 turn 10.L2
                    ' into 10.L6. The parent-tag test always holds, because tn.Parent is tntn.
                    For Each tn In tntn.Nodes
                        If Mid(tn.Tag, 1, 2) = "xL" And Mid(tn.Parent.Tag, 1, 2) = "xS" Then
                            System.IO.File.Move(smPath + "\Корзина\" & Mid(tn.Tag, 3) & ".L" & Mid(tntn.Tag, 3), smPath + "\" + Fol + "\" + Mid(tn.Tag, 3) & ".L" & NewNom.ToString)
                            tnCopy = tn.Clone
                            tnCopy.Tag = Mid(tnCopy.Tag, 2)
                            tn2.Nodes.Add(tnCopy)
                        End If
                    Next tn

                    ' The bin index is reloaded from the file just written, and dt is emptied so
                    ' that it now collects the Tip 3 rows and their children.
                    dt.Clear()
                    ds.Clear()
                    ReadXmlFile(ds, smPath + "\Корзина\info.x")
                    dv = New DataView(ds.Tables(0))
                    ' Tip 3 rows are sub-entries linked to the construction through Ext.
                    dv.RowFilter = "Tip=3 and Ext=" & BinNom
                    'Загрузка доочистки
                    While dv.Count > 0
                        ' Each sub-entry gets its own free number Vl, found with the same O* test
                        ' as the folder kind. Moved files are named Vl.O<NewNom>, so a later
                        ' sub-entry in this loop never takes a number used by an earlier one.
                        Vl = dv.Item(0).Item("Nomer")
                        Vl1 = Vl
                        sFile = Dir(smPath + "\" & Fol & "\" + Vl.ToString + ".O*", FileAttribute.Normal)
                        While sFile <> ""
                            Vl = Vl + 1
                            sFile = Dir(smPath + "\" & Fol & "\" + Vl.ToString + ".O*", FileAttribute.Normal)
                        End While
                        ' Moved, as the entry's row leaves the bin index.
                        File.Move(smPath + "\Корзина\" + Vl1.ToString + ".O" + BinNom.ToString, smPath + "\" & Fol & "\" + Vl.ToString + ".O" + NewNom.ToString)

                        dr1 = dt.NewRow
                        dr1.Item("Nomer") = dv.Item(0).Item("Nomer")
                        ' Ext holds the new number Vl for now, while Nomer keeps the old one. The
                        ' old Nomer is still needed to find the sub-entry's children and its tree
                        ' node.
                        dr1.Item("Ext") = Vl
                        dr1.Item("Tip") = dv.Item(0).Item("Tip")
                        dr1.Item("Naim") = dv.Item(0).Item("Naim")
                        dr1.Item("Nomm") = dv.Item(0).Item("Nomm")
                        dr1.Item("Vid") = dv.Item(0).Item("Vid")
                        dr1.Item("S1") = dv.Item(0).Item("S1")
                        dr1.Item("S2") = dv.Item(0).Item("S2")
                        dr1.Item("R") = dv.Item(0).Item("R")
                        dr1.Item("G") = dv.Item(0).Item("G")
                        dt.Rows.Add(dr1)
                        dv.Item(0).Delete()
                    End While

                    ' dv2 lists only the Tip 3 rows collected above. The Tip 2 rows added in the
                    ' loop below never enter it, so the loop covers exactly the sub-entries.
                    Dim dv2 As DataView = New DataView(dt)
                    dv2.RowFilter = "Tip=3"

                    Dim k As Integer
                    For k = 0 To dv2.Count - 1

                        ' A sub-entry's children are Tip 2 rows whose Ext is its old Nomer; in dt
                        ' their Ext becomes the sub-entry's new number.
                        dv.RowFilter = "Tip=2 and Ext=" & dv2.Item(k).Item("Nomer")

                        While dv.Count > 0
                            dr1 = dt.NewRow
                            dr1.Item("Nomer") = dv.Item(0).Item("Nomer")
                            dr1.Item("Ext") = dv2.Item(k).Item("Ext")
                            dr1.Item("Tip") = dv.Item(0).Item("Tip")
                            dr1.Item("Naim") = dv.Item(0).Item("Naim")
                            dr1.Item("Nomm") = dv.Item(0).Item("Nomm")
                            dr1.Item("Vid") = dv.Item(0).Item("Vid")
                            dr1.Item("S1") = dv.Item(0).Item("S1")
                            dr1.Item("S2") = dv.Item(0).Item("S2")
                            dr1.Item("R") = dv.Item(0).Item("R")
                            dr1.Item("G") = dv.Item(0).Item("G")
                            dt.Rows.Add(dr1)
                            dv.Item(0).Delete()
                        End While
                    Next k

                    ' After this second bin write, none of the construction's rows are left in the
                    ' bin.
                    ds.AcceptChanges()
                    WriteXmlFile(ds, smPath + "\Корзина\info.x")
                    ds.Clear()

                    ReadXmlFile(ds, smPath + "\" + Fol + "\info.x")
                    For Each dr1 In dt.Rows
                        dr = ds.Tables(0).NewRow
                        dr.Item("Folder") = Fol
                        ' For a Tip 3 row, the new number moves from Ext into Nomer, and Ext
                        ' becomes the construction's new number. For example, old 3, Vl 8 and
                        ' construction 6 give Nomer 8 and Ext 6.
                        If dr1.Item("Tip") = 3 Then
                            dr.Item("Nomer") = dr1.Item("Ext")
                            dr.Item("Ext") = NewNom

                            For Each tn In tntn.Nodes
                                ' Finds the sub-entry's bin node by its old number, rebuilds that
                                ' node under tn2 and moves the files of its children.
                                If Mid(tn.Tag, 1, 2) = "xO" And Mid(tn.Tag, 3) = dr1.Item("Nomer") Then
                                    tnp = New TreeNode
                                    tnp.Text = dr1.Item("Naim").ToString
                                    tnp.Tag = "O" + dr1.Item("Ext").ToString
                                    tnp.ImageIndex = 14
                                    tnp.SelectedImageIndex = 9

                                    For Each ttn In tn.Nodes

                                        ' Moves child.oldEntry to child.newEntry, as its row leaves
                                        ' the bin index.
                                        System.IO.File.Move(smPath + "\Корзина\" & Mid(ttn.Tag, 3) & "." & Mid(tn.Tag, 3), smPath + "\" + Fol + "\" + Mid(ttn.Tag, 3) & "." & dr1.Item("Ext").ToString)
                                        tnCopy = ttn.Clone
                                        tnCopy.Tag = Mid(tnCopy.Tag, 2)
                                        tnp.Nodes.Add(tnCopy)
                                    Next ttn

                                    tn2.Nodes.Add(tnp)
                                End If
                            Next tn
                            ' Skips the plain copy of Nomer and Ext, which would overwrite the
                            ' values just set.
                            GoTo S1
                        End If
                        ' Tip 2 rows keep their Nomer and take the Ext already rewritten in dt.
                        dr.Item("Nomer") = dr1.Item("Nomer")
                        dr.Item("Ext") = dr1.Item("Ext")
S1:
                        dr.Item("Tip") = dr1.Item("Tip")
                        dr.Item("Naim") = dr1.Item("Naim")
                        dr.Item("Nomm") = dr1.Item("Nomm")
                        dr.Item("Vid") = dr1.Item("Vid")
                        dr.Item("S1") = dr1.Item("S1")
                        dr.Item("S2") = dr1.Item("S2")
                        dr.Item("R") = dr1.Item("R")
                        dr.Item("G") = dr1.Item("G")
                        ds.Tables(0).Rows.Add(dr)
                    Next dr1
                    ds.AcceptChanges()
                    WriteXmlFile(ds, smPath + "\" + Fol + "\info.x")

                    ' The bin node is removed only after both indexes are written.
                    tntn.Remove()

                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            Else
                ' Reached for a child node or any other tag; nothing is changed.
                MessageBox.Show("Необходимо восстановить весь объект или стройку - " + tntn.Parent.Text, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If


        End If


    End Sub

#End Region

#End Region

#End Region


End Class
