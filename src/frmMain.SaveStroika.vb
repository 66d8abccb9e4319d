' Saves the selected entry's edits by matching the grid rows against the folder's info.x index and
' renaming files on disk to match. It then writes the index and the entry's .St file, and rebuilds
' that folder's branch of TreeDB. Four passes move items in and out of the entry. Tip=4 rows
' missing from the grid become Tip=0, and grid Tip=0 rows become Tip=4. Tip=3 rows missing from
' the grid become Tip=1, grid Tip=1 rows become Tip=3, and their Tip=2 children follow the new
' number. Every file move comes before any XML write, so a failed move returns while info.x on
' disk still holds its earlier content.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' selnode must have a parent; the parent's Text names the subfolder under smPath, and
    ''' selnode's Tag is one letter followed by a number, so Mid(selnode.Tag, 2) turns "S7" into
    ''' "7", used both as Ext and as file suffix.
    ''' </summary>
    Private Sub SaveStr(ByVal selnode As TreeNode)
        Dim i As Integer
        Dim ds As New DataSet
        Dim drNew As DataRow
        Dim dtsmet As DataTable
        Dim dtfol As DataTable
        Dim dvssmet As DataView
        Dim dvsfol As DataView
        Dim dvdg As DataView
        Dim dvsm As DataView
        Dim dvf As DataView
        Dim dvs As DataView
        Dim seldir As String
        Dim ssmnew As Short
        Dim tnd As TreeNode
        Dim j As Integer
        Dim tf As TreeNode
        Dim ts As TreeNode
        Dim tl As TreeNode
        Dim ssmold As Short

        seldir = selnode.Parent.Text
        mdsSm.AcceptChanges()
        'Save Strojka
        dgStr.Focus()
        ds.ReadXmlSchema(sPath & "\dsFol.xsd")
        ' Everything below filters rows of ds.Tables(0), so this call has to fill ds from info.x.
        ' The same file is written back by WriteXmlFile only after all moves have succeeded.
        ReadXmlFile(ds, smPath & "\" & seldir & "\info.x")
        ' dtfol copies only the index table's columns; it is filled later with one row per renamed
        ' Tip=3 entry, holding the old number in Nomer and the new number in Ext.
        dtfol = ds.Tables(0).Clone

        selnode.Text = TNaimStr.Text

        dvsfol = New DataView(ds.Tables(0))

        ' dvsm is the grid's own view, so filters set on it change what the grid shows, and edits
        ' through it change the grid's table.
        dvsm = dgStr.DataSource

        dvsm.AllowDelete = True
        ' The loop walks a copy so deletions through dvsm do not shift the rows being scanned; a
        ' Tip=6 row is deleted only when it is the sole row of its Gl group in the grid.
        dtsmet = dvsm.Table.Copy
        dvssmet = New DataView(dtsmet)
        For i = 0 To dvssmet.Count - 1 Step 1
            If dvssmet.Item(i)("Tip") = 6 Then
                dvsm.RowFilter = "Gl=" & dvssmet.Item(i)("Gl")
                If dvsm.Count = 1 Then
                    dvsm.Item(0).Delete()
                End If
            End If
        Next i
        dvsm.AllowDelete = False
        dvsm.RowFilter = ""
        dvsm.Sort = ""
        ' Selects the index rows of Tip=4 whose Ext is this entry's number.
        dvsfol.RowFilter = "Tip=4" & " and Ext=" & Mid(selnode.Tag, 2)
' A matched row is changed to Tip=0, leaves this filter and shifts the indexes, so GoTo L1
' restarts the scan from row 0; the scan ends once every remaining Tip=4 row still has a grid row.
L1:     For i = 0 To dvsfol.Count - 1 Step 1
            dvsm.RowFilter = "Tip=4 and Nomer=" & dvsfol.Item(i)("Nomer")
            If dvsm.Count = 0 Then
                ssmold = dvsfol.Item(i)("Nomer")
                ssmnew = ssmold
                Try
                    ' The new number is the first one from ssmold upward with no .0 file: with
                    ' ssmold 5 and both 5.0 and 6.0 present, 5.L7 is moved to 7.0.
                    Do While File.Exists(smPath & "\" & seldir & "\" & ssmnew.ToString & ".0")
                        ssmnew = ssmnew + 1
                    Loop
                    File.Move(smPath & "\" & seldir & "\" & ssmold.ToString & ".L" & Mid(selnode.Tag, 2), smPath & "\" & seldir & "\" & ssmnew.ToString & ".0")
                Catch ex As Exception
                    ' On failure the toolbar buttons and tree menu are restored and the method
                    ' returns before any XML write; moves already made earlier in this call stay
                    ' on disk.
                    MessageBox.Show("Сохранение стройки невозможно." & vbLf & "Необходимо восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TNaimStr.DataBindings.Clear()
                    TNomerStr.DataBindings.Clear()

                    Tab.Visible = True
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
                    TreeDB.ContextMenuStrip = ContTreeDB
                    PanStr.Visible = False
                    Exit Sub
                End Try

                dvsfol.Item(i).BeginEdit()
                dvsfol.Item(i).Item("Nomer") = ssmnew
                dvsfol.Item(i).Item("Ext") = 0
                dvsfol.Item(i).Item("Tip") = 0
                dvsfol.Item(i).EndEdit()
                GoTo L1
            End If
        Next i

        ' Each pass takes grid row 0; once matched it is changed to Tip=4 and leaves this filter,
        ' bringing the next Tip=0 row to the front.
        dvsm.RowFilter = "Tip=0"
        Do While dvsm.Count > 0
            dvsfol.RowFilter = "Tip=0 and Nomer=" & dvsm.Item(0)("Nomer")
            If dvsfol.Count > 0 Then
                ssmold = dvsfol.Item(0)("Nomer")
                ssmnew = ssmold
                Try
                    ' The reverse of the first pass: the new number is the first from ssmold
                    ' upward with no .L file for this entry's number.
                    Do While File.Exists(smPath & "\" & seldir & "\" & ssmnew.ToString & ".L" & Mid(selnode.Tag, 2))
                        ssmnew = ssmnew + 1
                    Loop
                    File.Move(smPath & "\" & seldir & "\" & ssmold.ToString & ".0", smPath & "\" & seldir & "\" & ssmnew.ToString & ".L" & Mid(selnode.Tag, 2))
                Catch ex As Exception
                    MessageBox.Show("Сохранение объекта невозможно." & vbLf & "Необходимо восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    PanStr.Visible = False
                    Exit Sub
                End Try

                dvsfol.Item(0).BeginEdit()
                dvsfol.Item(0).Item("Nomer") = ssmnew
                dvsfol.Item(0).Item("Tip") = 4
                ' Ext now holds this entry's number, which the tree rebuild uses to place the row
                ' under this entry's S node.
                dvsfol.Item(0).Item("Ext") = Mid(selnode.Tag, 2)
                dvsfol.Item(0).EndEdit()
                dvsm.Item(0).BeginEdit()
                dvsm.Item(0).Item("Nomer") = ssmnew
                dvsm.Item(0).Item("Tip") = 4
                dvsm.Item(0).EndEdit()
            End If
        Loop

        dvsfol.RowFilter = "Tip=3 and Ext=" & Mid(selnode.Tag, 2)
L2:     For i = 0 To dvsfol.Count - 1 Step 1
            dvsm.RowFilter = "Tip=3 and Nomer=" & dvsfol.Item(i)("Nomer")
            If dvsm.Count = 0 Then
                ssmold = dvsfol.Item(i)("Nomer")
                ssmnew = ssmold

                Try
                    ' Dir$ returns an empty string once no file with that number and any .O suffix
                    ' exists; since the source file itself matches, ssmnew always moves past
                    ' ssmold, e.g. 3.O7 becomes 4.O when no 4.O* file exists.
                    Do Until Dir$(smPath & "\" & seldir & "\" & ssmnew.ToString & ".O*") = ""
                        ssmnew = ssmnew + 1
                    Loop
                    File.Move(smPath & "\" & seldir & "\" & ssmold.ToString & ".O" & Mid(selnode.Tag, 2), smPath & "\" & seldir & "\" & ssmnew.ToString & ".O")


                    drNew = dtfol.NewRow
                    ' Read before Nomer is overwritten below, so this records the old number
                    ' beside the new one for renaming the Tip=2 children afterward.
                    drNew("Nomer") = dvsfol.Item(i)("Nomer")
                    drNew("Ext") = ssmnew
                    drNew("Tip") = 0
                    drNew("Vid") = 0
                    drNew("R") = 0
                    drNew("G") = 0
                    dtfol.Rows.Add(drNew)

                Catch ex As Exception
                    MessageBox.Show("Сохранение стройки невозможно." & vbLf & "Необходимо восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TNaimStr.DataBindings.Clear()
                    TNomerStr.DataBindings.Clear()

                    Tab.Visible = True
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
                    TreeDB.ContextMenuStrip = ContTreeDB
                    PanStr.Visible = False
                    Exit Sub
                End Try


                dvsfol.Item(i).BeginEdit()
                dvsfol.Item(i).Item("Nomer") = ssmnew
                dvsfol.Item(i).Item("Ext") = 0
                dvsfol.Item(i).Item("Tip") = 1
                dvsfol.Item(i).EndEdit()
                ' Same restart as the first pass: the row is now Tip=1 and has left the filter.
                GoTo L2

            End If
        Next i

        ' Tip=2 files are named <own number>.<parent number>, so each child of a renamed Tip=3
        ' entry is moved from N.old to N.new; updating its Ext drops it from the filter and ends
        ' the inner loop.
        dvdg = New DataView(dtfol)
        For i = 0 To dvdg.Count - 1 Step 1
            dvsfol.RowFilter = "Tip=2" & " and Ext=" & dvdg.Item(i)("Nomer")


            Do While dvsfol.Count > 0
                File.Move(smPath & "\" & seldir & "\" & dvsfol.Item(0)("Nomer") & "." & dvdg.Item(i)("Nomer"), smPath & "\" & seldir & "\" & dvsfol.Item(0)("Nomer") & "." & dvdg.Item(i)("Ext"))

                dvsfol.Item(0).BeginEdit()
                dvsfol.Item(0).Item("Ext") = dvdg.Item(i)("Ext")
                dvsfol.Item(0).EndEdit()
            Loop

        Next i

        ' Grid Tip=1 rows are brought into this entry: M.O becomes M'.O plus this entry's number,
        ' and both the index row and the grid row become Tip=3.
        dvsm.RowFilter = "Tip=1"
        Do While dvsm.Count > 0
            dvsfol.RowFilter = "Tip=1 and Nomer=" & dvsm.Item(0)("Nomer")
            If dvsfol.Count > 0 Then
                ssmold = dvsfol.Item(0)("Nomer")
                ssmnew = ssmold
                Try
                    Do Until Dir$(smPath & "\" & seldir & "\" & ssmnew.ToString & ".O*") = ""
                        ssmnew = ssmnew + 1
                    Loop
                    File.Move(smPath & "\" & seldir & "\" & ssmold.ToString & ".O", smPath & "\" & seldir & "\" & ssmnew.ToString & ".O" & Mid(selnode.Tag, 2))
                Catch ex As Exception
                    MessageBox.Show("Сохранение объекта невозможно." & vbLf & "Необходимо восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    PanStr.Visible = False
                    Exit Sub
                End Try

                dvsfol.Item(0).BeginEdit()
                dvsfol.Item(0).Item("Nomer") = ssmnew
                dvsfol.Item(0).Item("Tip") = 3
                dvsfol.Item(0).Item("Ext") = Mid(selnode.Tag, 2)
                dvsfol.Item(0).EndEdit()
                dvsm.Item(0).BeginEdit()
                dvsm.Item(0).Item("Nomer") = ssmnew
                dvsm.Item(0).Item("Tip") = 3
                dvsm.Item(0).EndEdit()
                ' ssmold still holds the number before the move, which is the Ext of this entry's
                ' Tip=2 children.
                dvsfol.RowFilter = "Tip=2 and Ext=" & ssmold
                Do While dvsfol.Count > 0
                    File.Move(smPath & "\" & seldir & "\" & dvsfol.Item(0)("Nomer") & "." & ssmold.ToString, smPath & "\" & seldir & "\" & dvsfol.Item(0)("Nomer") & "." & ssmnew.ToString)

                    dvsfol.Item(0).BeginEdit()
                    dvsfol.Item(0).Item("Ext") = ssmnew
                    dvsfol.Item(0).EndEdit()
                Loop
            End If
        Loop

        dvsm.RowFilter = ""
        ' Clears the temporary filters and puts back the grid's Gl,nom ordering.
        dvsm.Sort = "Gl,nom"
        Dim nGurZ As Short
        ' Val reads the digits starting at the fifth character of nGur, stopping at the first
        ' character that is not numeric, and gives 0 when there are none.
        nGurZ = Val(Mid(nGur, 5))

        ' A Tip=5 row with this number must exist, since Item(0) is read without a count check.
        dvsfol.RowFilter = "Tip=5 and Nomer=" & Mid(selnode.Tag, 2)
        dvsfol.Item(0).BeginEdit()
        dvsfol.Item(0).Item("Naim") = TNaimStr.Text
        dvsfol.Item(0).Item("Nomm") = TNomerStr.Text
        dvsfol.Item(0).Item("R") = nGurZ
        dvsfol.Item(0).EndEdit()

        ' The same value goes into the first row of mdsSm before that set is written to
        ' <number>.St in the folder.
        mdsSm.Tables(0).Rows(0).BeginEdit()
        mdsSm.Tables(0).Rows(0).Item("R") = nGurZ
        mdsSm.Tables(0).Rows(0).EndEdit()
        mdsSm.AcceptChanges()
        WriteXmlFile(mdsSm, smPath & "\" & seldir & "\" & Mid(selnode.Tag, 2) & ".St")

        ' The index is written last, after all renames, so its numbers match the files now on
        ' disk.
        ds.AcceptChanges()
        WriteXmlFile(ds, smPath & "\" & seldir & "\info.x")
        'Обновление Дерева
        obnTree = True

        Dim ndex As Integer
        Dim ffnod As Boolean

        ' The expanded state is read before Nodes.Clear removes the selected node.
        tf = TreeDB.SelectedNode.Parent
        ffnod = TreeDB.SelectedNode.IsExpanded
        TreeDB.SelectedNode.Parent.Nodes.Clear()

        dvf = New DataView(ds.Tables(0))
        dvs = New DataView(ds.Tables(0))

        ' Tip=2 rows only appear nested under their O nodes; Tip=3 and Tip=4 rows pass this filter
        ' but get no top-level node and appear only beneath their Tip=5 entry.
        dvsfol.RowFilter = "tip<>2"
        dvsfol.Sort = "Tip,Nomer"

        For i = 0 To dvsfol.Count - 1 Step 1
            If dvsfol.Item(i)("Tip") = "0" Then
                ts = New TreeNode(dvsfol.Item(i)("Naim"))
                ts.ImageIndex = 2
                ts.SelectedImageIndex = 5
                ts.Tag = "L" & dvsfol.Item(i)("Nomer").ToString
                tf.Nodes.Add(ts)

            ElseIf dvsfol.Item(i)("Tip") = "1" Then
                ts = New TreeNode(dvsfol.Item(i)("Naim"))
                ts.ImageIndex = 1
                ts.SelectedImageIndex = 9
                ts.Tag = "O" & dvsfol.Item(i)("Nomer").ToString
                tf.Nodes.Add(ts)

                ' A top-level O node's children are the Tip=2 rows whose Ext equals its Nomer.
                dvf.RowFilter = "Tip=2" & " and Ext=" & dvsfol.Item(i)("Nomer")
                dvf.Sort = "Nomer"
                For ndex = 0 To dvf.Count - 1 Step 1
                    tnd = New TreeNode(dvf.Item(ndex)("Naim"))
                    tnd.ImageIndex = 3
                    tnd.SelectedImageIndex = 10

                    tnd.Tag = "L" & dvf.Item(ndex)("Nomer").ToString
                    ts.Nodes.Add(tnd)
                Next

            ElseIf dvsfol.Item(i)("Tip") = "5" Then
                ts = New TreeNode(dvsfol.Item(i)("Naim"))
                ts.ImageIndex = 11
                ts.SelectedImageIndex = 12
                ts.Tag = "S" & dvsfol.Item(i)("Nomer").ToString
                tf.Nodes.Add(ts)
                ' The rebuilt node whose tag equals selnode's becomes selected, so the Expand
                ' below acts on it.
                If selnode.Tag = ts.Tag Then
                    TreeDB.SelectedNode = ts
                End If

                dvf.RowFilter = "Tip=4" & " and Ext=" & dvsfol.Item(i)("Nomer")
                dvf.Sort = "Nomer"
                For ndex = 0 To dvf.Count - 1 Step 1
                    tnd = New TreeNode(dvf.Item(ndex)("Naim"))
                    tnd.ImageIndex = 13
                    tnd.SelectedImageIndex = 5

                    tnd.Tag = "L" & dvf.Item(ndex)("Nomer").ToString
                    ts.Nodes.Add(tnd)
                Next


                dvf.RowFilter = "Tip=3" & " and Ext=" & dvsfol.Item(i)("Nomer")
                dvf.Sort = "Nomer"
                For ndex = 0 To dvf.Count - 1 Step 1
                    tnd = New TreeNode(dvf.Item(ndex)("Naim"))
                    tnd.ImageIndex = 14
                    tnd.SelectedImageIndex = 9

                    tnd.Tag = "O" & dvf.Item(ndex)("Nomer").ToString
                    ts.Nodes.Add(tnd)

                    ' Tip=2 rows under an entry's O child are found by Ext equal to that child's
                    ' Nomer, the same numbering the renames above keep.
                    dvs.RowFilter = "Tip=2" & " and Ext=" & dvf.Item(ndex)("Nomer")
                    dvs.Sort = "Nomer"
                    For j = 0 To dvs.Count - 1 Step 1
                        tl = New TreeNode(dvs.Item(j)("Naim"))
                        tl.ImageIndex = 3
                        tl.SelectedImageIndex = 10

                        tl.Tag = "L" & dvs.Item(j)("Nomer").ToString
                        tnd.Nodes.Add(tl)
                    Next

                Next
            End If
        Next
        ' Restores the expansion recorded before the branch was cleared.
        If ffnod = True Then
            TreeDB.SelectedNode.Expand()
        End If
        ' obnTree is true only while the branch is being rebuilt.
        obnTree = False
    End Sub
End Class
