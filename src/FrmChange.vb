' Imports estimates into the local hidden import folder. They are taken from an exchange folder
' that holds an info.x catalog and the files that catalog names. The catalog is read against the
' dsFol.xsd schema. treeObn turns it into a tree whose node tags carry a letter and a catalog
' number: P root, L estimate, O object, S construction project. MDo_Click guards the call to
' Paste, which renumbers to avoid clashes, copies the files, appends catalog rows and adds the new
' node under the "Импорт" node of frmM's tree. If Paste throws after the local catalog has
' changed, MDo_Click removes what was added, and MDel_Click deletes items from the exchange folder
' itself.
Imports System.IO


Public Class frmChange

    ''' <summary>
    ''' When True, Paste imports in recalculation mode: R and G come from nGur, names get the
    ''' "(пересчет в 2009)" prefix and Pereschet is called. It is reset to False on load and on
    ''' every tree rebuild.
    ''' </summary>
    Private prYes As Boolean
    ''' <summary>
    ''' Reset to False together with prYes, on load and in treeObn.
    ''' </summary>
    Private oldSm As Boolean

    ''' <summary>
    ''' Looks for a catalog first in chPath itself and then in its "Обмен" subfolder. The tree and
    ''' the import button are enabled only if treeObn succeeds. The path finally in use is shown in
    ''' iDir.
    ''' </summary>
    Private Sub frmChange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form starts with nothing importable; the tree and button appear only after a
        ' successful build below.
        BtnDo.Enabled = False
        TreeDB.Visible = False
        prYes = False
        oldSm = False

        ' Any exception from treeObn is reported as "no estimates found", whatever its cause, and
        ' the tree stays hidden.
        If File.Exists(chPath + "\info.x") Then
            Try
                treeObn(chPath)
                BtnDo.Enabled = True
                TreeDB.Visible = True
                ' Item(0) is the root "P" node that treeObn adds first, so its top-level items are
                ' visible at once.
                TreeDB.Nodes.Item(0).Expand()
            Catch
                MessageBox.Show("Сметы для импорта не найдены.", "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        ElseIf Directory.Exists(chPath + "\Обмен") And File.Exists(chPath + "\Обмен\info.x") And Len(chPath) > 1 Then
            ' chPath is changed in place to the subfolder so later reads, Paste and MDel_Click all
            ' use it; e.g. "D:\" becomes "D:\Обмен" and "D:\Data" becomes "D:\Data\Обмен".
            chPath = chPath & IIf(Strings.Right(chPath, 1) = "\", "Обмен", "\Обмен")
            Try
                treeObn(chPath)
                BtnDo.Enabled = True
                TreeDB.Visible = True
                TreeDB.Nodes.Item(0).Expand()
            Catch
                MessageBox.Show("Сметы для импорта не найдены.", "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
        iDir.Text = chPath
    End Sub

    ''' <summary>
    ''' Lets the user pick a catalog file and rebuilds the tree from the folder that holds it.
    ''' Unlike the load handler, it does not look in an "Обмен" subfolder.
    ''' </summary>
    Private Sub BtnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFolder.Click

        Dialog.InitialDirectory = iDir.Text
        Dialog.ShowDialog()

        ' An empty file name leaves the path and the tree as they were.
        If Dialog.FileName = "" Then
            Exit Sub
        End If

        ' The last 7 characters, the length of "\info.x", are cut off to leave the folder; e.g.
        ' "D:\Обмен\info.x" gives "D:\Обмен". With any other file name of a different length the
        ' folder comes out wrong and the File.Exists check below fails.
        iDir.Text = Dialog.FileName.Substring(0, Len(Dialog.FileName) - 7)
        chPath = iDir.Text

        ' The path is stored in chPath before the check, so a failed choice still changes the
        ' folder that MDo_Click and MDel_Click use.
        If File.Exists(chPath + "\info.x") Then
            Try
                treeObn(chPath)
                BtnDo.Enabled = True
                TreeDB.Visible = True
                TreeDB.Nodes.Item(0).Expand()
            Catch
                MessageBox.Show("Сметы для импорта не найдены.", "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Else
            MessageBox.Show("Сметы для импорта не найдены.", "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds TreeDB from tekpath's info.x. Top-level rows become children of a root named after
    ''' the folder. Objects get their Tip 2 estimates; construction projects get their Tip 4
    ''' estimates first and then their Tip 3 objects, each with its own Tip 2 estimates. A node's
    ''' tag is its kind letter followed by the row's Nomer, which Paste, MDel_Click and the rollback
    ''' use to build file names.
    ''' </summary>
    Private Sub treeObn(ByVal tekpath As String)
        Dim i, j, k As Integer
        Dim dirInfo As DirectoryInfo
        Dim rowObj, rowSm, rowLs As DataRow
        Dim dsOb As New DataSet
        Dim dsBase As New DataSet
        Dim Tr1 As TreeNode
        Dim tnTemp As TreeNode
        Dim tnSub As TreeNode
        Dim tnod As TreeNode

        ' The tree is cleared first, so a failed build leaves at most the root and whatever was
        ' added before the exception.
        TreeDB.Nodes.Clear()
        dirInfo = New DirectoryInfo(tekpath)
        ' The schema is loaded before the data, so Tables(0) exists even if the catalog read below
        ' fails.
        dsOb.ReadXmlSchema(sPath + "\dsFol.xsd")

        'Переопределяем внешний вид дерева объектов
        Tr1 = New TreeNode(dirInfo.Name)
        Tr1.ImageIndex = 0
        Tr1.SelectedImageIndex = 4
        ' The "P" tag marks the root, which MDo_Click and MDel_Click refuse to act on and which
        ' Paste requires as the parent of a standalone estimate or object.
        Tr1.Tag = "P"
        TreeDB.Nodes.Add(Tr1)
        tnTemp = Tr1

        dsOb.Clear()
        ' A catalog that cannot be read is ignored here; the tree then shows only the root.
        Try
            dsOb.ReadXml(tekpath + "\info.x")
        Catch ex As Exception
        End Try

        ' All three views share one table. Separate views are needed because dvPodch is refiltered
        ' inside the outer loop and dvPodch2 inside dvPodch's loop, and a shared view would
        ' disturb the outer iteration.
        Dim dvObisp As New DataView(dsOb.Tables(0))
        Dim dvPodch As New DataView(dsOb.Tables(0))
        Dim dvPodch2 As New DataView(dsOb.Tables(0))
        ' Tips 2, 3 and 4 always belong to a parent, so only rows that may sit at the top level
        ' pass. Sorting by Tip then Nomer lists standalone estimates (0) before objects (1) before
        ' construction projects (5).
        dvObisp.RowFilter = "tip<>2 and tip<>3 and tip<>4"
        dvObisp.Sort = "Tip,Nomer"


        prYes = False
        oldSm = False
        ' A row whose Tip is none of 0, 1 or 5 passes the filter but adds no node.
        For i = 0 To dvObisp.Count - 1
            rowObj = dvObisp.Item(i).Row
            ' A standalone estimate; its data file in the folder is "<Nomer>.0".
            If rowObj.Item("Tip") = "0" Then
                Tr1 = New TreeNode(rowObj.Item("Naim"))
                Tr1.ImageIndex = 2
                Tr1.SelectedImageIndex = 5
                Tr1.Tag = "L" + rowObj.Item("Nomer").ToString
                tnTemp.Nodes.Add(Tr1)
            ElseIf rowObj.Item("Tip") = "1" Then
                ' An object; its file is "<Nomer>.O" and its estimates are the Tip 2 rows whose
                ' Ext equals its Nomer.
                Tr1 = New TreeNode(rowObj.Item("Naim"))
                Tr1.ImageIndex = 1
                Tr1.SelectedImageIndex = 9
                Tr1.Tag = "O" + rowObj.Item("Nomer").ToString
                tnTemp.Nodes.Add(Tr1)
                ' Ext holds the owner's number, so Nomer 7 selects "Tip=2 and Ext=7".
                dvPodch.RowFilter = "Tip=2 and Ext=" & rowObj.Item("Nomer")
                dvPodch.Sort = "Nomer"
                For j = 0 To dvPodch.Count - 1
                    rowSm = dvPodch.Item(j).Row
                    tnSub = New TreeNode(rowSm.Item("Naim"))
                    tnSub.ImageIndex = 3
                    tnSub.SelectedImageIndex = 10
                    tnSub.Tag = "L" + rowSm.Item("Nomer").ToString
                    Tr1.Nodes.Add(tnSub)
                Next
            ElseIf rowObj.Item("Tip") = "5" Then
                ' A construction project; its file is "<Nomer>.St" and its children point at it
                ' through Ext.
                Tr1 = New TreeNode(rowObj.Item("Naim"))
                Tr1.ImageIndex = 11
                Tr1.SelectedImageIndex = 12
                Tr1.Tag = "S" + rowObj.Item("Nomer").ToString
                tnTemp.Nodes.Add(Tr1)
                ' Tip 4 rows are estimates placed directly in the project; they get tag "L" like
                ' standalone estimates and are told apart by their "S" parent.
                dvPodch.RowFilter = "Tip=4 and Ext=" & rowObj.Item("Nomer")
                dvPodch.Sort = "Nomer"
                For j = 0 To dvPodch.Count - 1
                    rowSm = dvPodch.Item(j).Row
                    tnSub = New TreeNode(rowSm.Item("Naim"))
                    tnSub.ImageIndex = 13
                    tnSub.SelectedImageIndex = 5
                    tnSub.Tag = "L" + rowSm.Item("Nomer").ToString
                    Tr1.Nodes.Add(tnSub)
                Next
                ' Tip 3 rows are the project's objects. Their own estimates are again Tip 2 rows
                ' whose Ext is the object's Nomer, which nests a third level.
                dvPodch.RowFilter = "Tip=3 and Ext=" & rowObj.Item("Nomer")
                dvPodch.Sort = "Nomer"
                For j = 0 To dvPodch.Count - 1
                    rowSm = dvPodch.Item(j).Row
                    tnSub = New TreeNode(rowSm.Item("Naim"))
                    tnSub.ImageIndex = 14
                    tnSub.SelectedImageIndex = 9
                    tnSub.Tag = "O" + rowSm.Item("Nomer").ToString
                    Tr1.Nodes.Add(tnSub)
                    ' dvPodch2 is refiltered for each object while dvPodch is still being walked.
                    dvPodch2.RowFilter = "Tip=2 and Ext=" & rowSm.Item("Nomer")
                    dvPodch2.Sort = "Nomer"
                    For k = 0 To dvPodch2.Count - 1
                        rowLs = dvPodch2.Item(k).Row
                        tnod = New TreeNode(rowLs.Item("Naim"))
                        tnod.ImageIndex = 3
                        tnod.SelectedImageIndex = 10
                        tnod.Tag = "L" + rowLs.Item("Nomer").ToString
                        tnSub.Nodes.Add(tnod)
                    Next
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs one import of the selected node into smPath\Импорт. It creates that folder and its
    ''' empty catalog on first use. It snapshots info.x text before calling Paste, and if Paste
    ''' throws and the text has changed, it deletes the rows and files this import added before
    ''' reporting the cancellation.
    ''' </summary>
    Private Sub MDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDo.Click, BtnDo.Click
        Dim Nomer As Integer
        Dim impFolder As String

        Dim vig As TreeNode
        Dim SelNode As TreeNode

        Dim dsOb As New DataSet
        Dim dvOb1, dvOb2 As DataView
        Dim i As Integer

        ' Nothing selected or the root selected means there is nothing to import.
        SelNode = TreeDB.SelectedNode
        If SelNode Is Nothing Then
            Exit Sub
        End If

        If Mid(SelNode.Tag, 1, 1) = "P" Then Exit Sub

        ' On first use the folder is created hidden and frmM's tree gets an "Импорт" root node for
        ' Paste to attach to.
        If Not Directory.Exists(smPath + "\Импорт") Then
            Directory.CreateDirectory(smPath + "\Импорт")

            SetAttr(smPath + "\Импорт", FileAttribute.Hidden)

            ' Nomer keeps its default 0 if no "Корзина" node exists, so the new node then goes
            ' first; otherwise it is inserted just before that node.
            For Each vig In frmM.TreeDB.Nodes()
                If vig.Text = "Корзина" Then
                    Nomer = vig.Index
                    Exit For
                End If
            Next
            vig = New TreeNode
            vig.Text = "Импорт"
            vig.Tag = "P"
            vig.ImageIndex = 0
            vig.SelectedImageIndex = 4
            frmM.TreeDB.Nodes.Insert(Nomer, vig)

            ' An empty catalog written from the schema alone, so the ReadAllText below and Paste's
            ' ReadXml have a file to read.
            dsOb.ReadXmlSchema(sPath + "\dsFol.xsd")
            dsOb.WriteXml(smPath + "\Импорт\info.x")
        End If

        impFolder = smPath + "\Импорт"
        ' The catalog text before the import; comparing against it later shows whether Paste got
        ' as far as writing the catalog.
        Dim oldInf As String = File.ReadAllText(impFolder + "\info.x")

        Cursor = Cursors.WaitCursor
        Try
            ' Paste reads from chPath, the exchange folder the tree was built from, and writes
            ' into impFolder.
            Paste(chPath, impFolder)
        Catch ex As Exception
            ' Rollback uses the number from the selected exchange node's tag, removing rows and
            ' files named with it from the local import folder, but only once this import has
            ' changed the local catalog: until then those are an earlier import's.
            Dim tnod As TreeNode
            ' The catalog is reloaded from disk so the deletes below act on what Paste actually
            ' wrote.
            dsOb.Clear()
            dsOb.ReadXml(impFolder + "\info.x")
            dvOb1 = New DataView(dsOb.Tables(0))
            dvOb2 = New DataView(dsOb.Tables(0))

            ' Unchanged text means the catalog was never written, so nothing is removed and only
            ' the cancellation message is shown.
            If File.ReadAllText(impFolder + "\info.x") = oldInf Then
            ElseIf Mid(SelNode.Tag, 1, 1) = "O" And Mid(SelNode.Parent.Tag, 1, 1) = "P" Then

                ' An object: its row is removed first, then every Tip 2 estimate row pointing at
                ' it through Ext.
                dvOb1.RowFilter = "Tip=1 and Nomer=" & Mid(SelNode.Tag, 2)
                If dvOb1.Count > 0 Then dvOb1.Item(0).Delete()
                dvOb1.RowFilter = "Tip=2 and Ext=" & Mid(SelNode.Tag, 2)
                ' A deleted row leaves the view, so Count shrinks by one each pass and the loop
                ' ends when none match.
                While dvOb1.Count > 0
                    dvOb1.Item(0).Delete()
                End While
                ' AcceptChanges removes the deleted rows from the table so the written file no
                ' longer contains them.
                dsOb.AcceptChanges()
                dsOb.WriteXml(impFolder + "\info.x")

                ' File names use the same number as the rows: "<n>.O" for the object and
                ' "<estimate>.<n>" for each of its estimates.
                If File.Exists(impFolder + "\" + Mid(SelNode.Tag, 2) + ".O") Then
                    File.Delete(impFolder + "\" + Mid(SelNode.Tag, 2) + ".O")
                End If

                For Each vig In SelNode.Nodes()
                    If File.Exists(impFolder + "\" + Mid(vig.Tag, 2) + "." & Mid(SelNode.Tag, 2)) Then
                        File.Delete(impFolder + "\" + Mid(vig.Tag, 2) + "." & Mid(SelNode.Tag, 2))
                    End If
                Next
            ElseIf Mid(SelNode.Tag, 1, 1) = "L" And Mid(SelNode.Parent.Tag, 1, 1) = "P" Then
                ' A standalone estimate has a single row and a single "<n>.0" file.
                dvOb1.RowFilter = "Tip=0 and Nomer=" & Mid(SelNode.Tag, 2)
                If dvOb1.Count > 0 Then dvOb1.Item(0).Delete()
                dsOb.AcceptChanges()
                dsOb.WriteXml(impFolder + "\info.x")

                If File.Exists(impFolder + "\" + Mid(SelNode.Tag, 2) + ".0") Then
                    File.Delete(impFolder + "\" + Mid(SelNode.Tag, 2) + ".0")
                End If
            ElseIf Mid(SelNode.Tag, 1, 1) = "S" Then
                ' A construction project is removed in the same order as MDel_Click: its row, its
                ' Tip 4 estimates, then each Tip 3 object's Tip 2 estimates, then the objects.
                dvOb1.RowFilter = "Tip=5 and Nomer=" & Mid(SelNode.Tag, 2)
                If dvOb1.Count > 0 Then dvOb1.Item(0).Delete()
                dvOb1.RowFilter = "Tip=4 and Ext=" & Mid(SelNode.Tag, 2)
                While dvOb1.Count > 0
                    dvOb1.Item(0).Delete()
                End While
                ' The objects' rows must stay until their estimates are gone, because their Nomer
                ' values select those estimates through dvOb2.
                dvOb1.RowFilter = "Tip=3 and Ext=" & Mid(SelNode.Tag, 2)
                For i = 0 To dvOb1.Count - 1
                    dvOb2.RowFilter = "Tip=2 and Ext=" & dvOb1.Item(i).Item("Nomer")
                    While dvOb2.Count > 0
                        dvOb2.Item(0).Delete()
                    End While
                Next
                While dvOb1.Count > 0
                    dvOb1.Item(0).Delete()
                End While
                dsOb.AcceptChanges()
                dsOb.WriteXml(impFolder + "\info.x")

                ' Files are checked before deleting, so ones Paste had not yet copied are skipped
                ' without an error.
                If File.Exists(impFolder + "\" + Mid(SelNode.Tag, 2) + ".St") Then
                    File.Delete(impFolder + "\" + Mid(SelNode.Tag, 2) + ".St")
                End If

                ' Project estimates are named "<e>.L<s>", project objects "<o>.O<s>", and an
                ' object's estimates "<e>.<o>".
                For Each vig In SelNode.Nodes()
                    If Mid(vig.Tag, 1, 1) = "L" Then
                        If File.Exists(impFolder + "\" + Mid(vig.Tag, 2) + ".L" & Mid(SelNode.Tag, 2)) Then
                            File.Delete(impFolder + "\" + Mid(vig.Tag, 2) + ".L" & Mid(SelNode.Tag, 2))
                        End If
                    ElseIf Mid(vig.Tag, 1, 1) = "O" Then
                        If File.Exists(impFolder + "\" + Mid(vig.Tag, 2) + ".O" & Mid(SelNode.Tag, 2)) Then
                            File.Delete(impFolder + "\" + Mid(vig.Tag, 2) + ".O" & Mid(SelNode.Tag, 2))
                        End If

                        For Each tnod In vig.Nodes()
                            If File.Exists(impFolder + "\" + Mid(tnod.Tag, 2) + "." & Mid(vig.Tag, 2)) Then
                                File.Delete(impFolder + "\" + Mid(tnod.Tag, 2) + "." & Mid(vig.Tag, 2))
                            End If
                        Next
                    End If
                Next
            Else
                ' An item that sits under an object is not rolled back.
                MessageBox.Show("Удаление привязанных объектов, смет не производится!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If


            ' Shown for every exception from Paste, whether or not anything was removed.
            MessageBox.Show("Импорт отменен", "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Reached on both paths, since the Catch does not rethrow.
        Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Copies the selected exchange node from Clonefolder into tekfolder. It asks for confirmation
    ''' (default No), renumbers when the target file name is already taken, copies the data files
    ''' and appends catalog rows. It then adds a matching node under frmM's "Импорт" node and greys
    ''' the source node with image 7. Each branch catches its own errors and shows them, so
    ''' MDo_Click's rollback sees only exceptions raised outside those blocks.
    ''' </summary>
    Private Sub Paste(ByVal Clonefolder As String, ByVal tekfolder As String)
        'Вставка
        Dim tndp As New TreeNode
        Dim rowObr, rowNew As DataRow
        Dim dsPaste As New DataSet
        Dim dvPaste, dvPn As DataView
        Dim tnCursor, TrTemp As TreeNode
        Dim tablePn As New DataTable
        Dim i, j As Integer
        Dim resObr As DialogResult
        Dim nst, nSrc As Short
        Dim ima, Nomm As String

        Dim dCopy As TreeNode

        ' The selection is read again here rather than passed in; MDo_Click has already checked
        ' that it exists and is not the root.
        tnCursor = TreeDB.SelectedNode

        ' dsPaste first holds the exchange catalog and is later cleared and reloaded with the
        ' import catalog, so the schema read here serves both.
        dsPaste.ReadXmlSchema(sPath + "\dsFol.xsd")

        Dim csSmeta As DataColumn

        ' prYes picks both the wording of the question and how R and G are handled when the
        ' exchange catalog is read.
        If Not prYes Then
            If Mid(tnCursor.Tag, 1, 1) = "L" Then
                resObr = MessageBox.Show("Импорт сметы - " + tnCursor.Text + "?", "Импорт", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ElseIf Mid(tnCursor.Tag, 1, 1) = "S" Then
                resObr = MessageBox.Show("Импорт стройки - " + tnCursor.Text + "?", "Импорт", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Else
                resObr = MessageBox.Show("Импорт объекта - " + tnCursor.Text + "?", "Импорт", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            End If

            ' tablePn is an empty table with the catalog's columns, used to stage child rows
            ' before dsPaste is reloaded with the target catalog.
            tablePn = dsPaste.Tables(0).Clone
            dsPaste.ReadXml(Clonefolder + "\info.x")
        Else
            If Mid(tnCursor.Tag, 1, 1) = "L" Then
                resObr = MessageBox.Show("Импорт сметы (с пересчетом в 2009)" & vbCrLf & tnCursor.Text + "?", "Импорт с пересчетом", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Else
                resObr = MessageBox.Show("Импорт объекта (с пересчетом в 2009)" & vbCrLf & tnCursor.Text + "?", "Импорт с пересчетом", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            End If

            ' R and G are dropped before the read and added back as Int16 columns afterwards. In
            ' this mode their values are then set from nGur rather than taken from the source
            ' rows.
            dsPaste.Tables(0).Columns.Remove("R")
            dsPaste.Tables(0).Columns.Remove("G")
            dsPaste.ReadXml(Clonefolder + "\info.x")

            ' The new columns are appended after the other columns.
            csSmeta = New DataColumn
            csSmeta.ColumnName = "R"
            csSmeta.DataType = Type.GetType("System.Int16")
            dsPaste.Tables(0).Columns.Add(csSmeta)
            csSmeta = New DataColumn
            csSmeta.ColumnName = "G"
            csSmeta.DataType = Type.GetType("System.Int16")
            dsPaste.Tables(0).Columns.Add(csSmeta)

            tablePn = dsPaste.Tables(0).Clone
            tablePn.Clear()
        End If
        ' Any other answer ends the method without changes.
        If resObr = DialogResult.Yes Then
            ' A standalone estimate (its parent is the root); it becomes one Tip 0 row and one
            ' "<n>.0" file.
            If Mid(tnCursor.Tag, 1, 1) = "L" And Mid(tnCursor.Parent.Tag, 1, 1) = "P" Then
                Try
                    dvPaste = New DataView(dsPaste.Tables(0))
                    ' The tag's digits are converted to Short; nSrc keeps the source number while
                    ' nst may be increased below.
                    nst = Mid(tnCursor.Tag, 2)
                    nSrc = nst
                    ' Item(0) throws if no row matches, and that exception is caught at the end of
                    ' this branch.
                    dvPaste.RowFilter = "Tip=0 and Nomer=" & nSrc
                    ima = dvPaste.Item(0).Item("Naim")
                    Nomm = dvPaste.Item(0).Item("Nomm")

                    Dim Vd As Short
                    Dim sm1, sm2 As Long

                    Vd = dvPaste.Item(0).Item("Vid")
                    sm1 = dvPaste.Item(0).Item("S1")
                    sm2 = dvPaste.Item(0).Item("S2")
                    Dim okr, vrab As Short
                    ' R and G come from the source row, or in recalculation mode from nGur: R from
                    ' its fifth character on and G from its first four characters.
                    If Not prYes Then
                        okr = dvPaste.Item(0).Item("R")
                        vrab = dvPaste.Item(0).Item("G")
                    Else
                        okr = Val(Mid(nGur, 5))
                        vrab = Val(Mid(nGur, 1, 4))
                    End If

                    ' The number moves up until "<nst>.0" is free, and each step appends the new
                    ' number to the name. E.g. source 3 with 3.0 and 4.0 already present: nst
                    ' becomes 4, name "Смета4", then 5, name "Смета45".
                    While File.Exists(tekfolder + "\" + nst.ToString & ".0")
                        nst = nst + 1
                        ima = ima + nst.ToString
                    End While
                    ' Copied from the source's original number to the free one; File.Copy does not
                    ' overwrite.
                    File.Copy(Clonefolder + "\" + nSrc.ToString & ".0", tekfolder + "\" + nst.ToString & ".0")

                    ' dsPaste now switches to the target catalog; the source values needed are
                    ' already held in locals.
                    dsPaste.Clear()
                    dsPaste.ReadXml(tekfolder + "\info.x")
                    rowNew = dsPaste.Tables(0).NewRow

                    ' "Импорт" is written as the row's folder and Ext 0 marks a top-level item.
                    rowNew.Item("Folder") = "Импорт"
                    rowNew.Item("Nomer") = nst
                    rowNew.Item("Ext") = 0
                    rowNew.Item("Tip") = 0
                    If Not prYes Then
                        rowNew.Item("Naim") = ima
                    Else
                        rowNew.Item("Naim") = "(пересчет в 2009) " + ima
                    End If
                    rowNew.Item("Nomm") = Nomm
                    rowNew.Item("Vid") = Vd
                    rowNew.Item("S1") = sm1
                    rowNew.Item("S2") = sm2
                    rowNew.Item("R") = okr
                    rowNew.Item("G") = vrab

                    dsPaste.Tables(0).Rows.Add(rowNew)
                    ' The catalog is written here, which is the change MDo_Click's rollback looks
                    ' for.
                    dsPaste.AcceptChanges()
                    dsPaste.WriteXml(tekfolder + "\info.x")

                    ' Image 7 marks the exchange node as imported.
                    tnCursor.ImageIndex = 7
                    tnCursor.SelectedImageIndex = 7
                    If Not prYes Then
                        tndp.Text = ima
                    Else
                        tndp.Text = "(пересчет в 2009) " + ima
                    End If
                    tndp.Tag = "L" + nst.ToString
                    ' The recalculation runs on the new node with owner 0, since a standalone
                    ' estimate has no owning object.
                    If prYes Then
                        pBar.Visible = True
                        Pereschet(tndp, tekfolder, 0)
                        pBar.Visible = False
                    End If


                    ' The node is added only if frmM's tree has a node titled "Импорт"; otherwise
                    ' the catalog and files are updated but no node appears.
                    For Each TrTemp In frmM.TreeDB.Nodes
                        If TrTemp.Text = "Импорт" Then
                            tndp.ImageIndex = 2
                            tndp.SelectedImageIndex = 5
                            TrTemp.Nodes.Add(tndp)
                            Exit For
                        End If
                    Next
                    If prYes Then
                        MessageBox.Show("Импорт с пересчетом произведен!", "Пересчет сметы в 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Импорт произведен!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Catch ex As Exception
                    ' The error is shown in full and not rethrown, so MDo_Click does not roll
                    ' back.
                    MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            ElseIf Mid(tnCursor.Tag, 1, 1) = "O" And Mid(tnCursor.Parent.Tag, 1, 1) = "P" Then
                Try
                    ' An object at the top level: it becomes a Tip 1 row plus its Tip 2 estimate
                    ' rows, and its "<n>.O" file plus one "<estimate>.<n>" file per estimate.
                    dvPaste = New DataView(dsPaste.Tables(0))
                    nst = Mid(tnCursor.Tag, 2)
                    nSrc = nst
                    dvPaste.RowFilter = "Tip=1 and Nomer=" & nSrc
                    ima = dvPaste.Item(0).Item("Naim")
                    Nomm = dvPaste.Item(0).Item("Nomm")

                    Dim okr, vrab As Short
                    If Not prYes Then
                        okr = dvPaste.Item(0).Item("R")
                        vrab = dvPaste.Item(0).Item("G")
                    Else
                        okr = Val(Mid(nGur, 5))
                        vrab = Val(Mid(nGur, 1, 4))
                    End If

                    ' The estimates are staged in tablePn while dsPaste still holds the exchange
                    ' catalog; the reload below replaces those rows.
                    dvPaste.RowFilter = "Tip=2 and Ext=" & nSrc
                    For j = 0 To dvPaste.Count - 1
                        rowNew = tablePn.NewRow
                        rowNew.Item("Nomer") = dvPaste.Item(j).Item("Nomer")
                        rowNew.Item("Ext") = dvPaste.Item(j).Item("Ext")
                        rowNew.Item("Tip") = dvPaste.Item(j).Item("Tip")
                        rowNew.Item("Naim") = dvPaste.Item(j).Item("Naim")
                        rowNew.Item("Nomm") = dvPaste.Item(j).Item("Nomm")
                        rowNew.Item("Vid") = dvPaste.Item(j).Item("Vid")
                        rowNew.Item("S1") = dvPaste.Item(j).Item("S1")
                        rowNew.Item("S2") = dvPaste.Item(j).Item("S2")
                        If Not prYes Then
                            rowNew.Item("R") = dvPaste.Item(j).Item("R")
                            rowNew.Item("G") = dvPaste.Item(j).Item("G")
                        Else
                            rowNew.Item("R") = Val(Mid(nGur, 5))
                            rowNew.Item("G") = Val(Mid(nGur, 1, 4))
                        End If
                        tablePn.Rows.Add(rowNew)
                    Next

                    ' An object of a стройка ("n.O<s>") holds its number too, as Dir(".O*") counts it below.
                    While Directory.GetFiles(tekfolder, nst.ToString & ".O*").Length > 0
                        nst = nst + 1
                        ima = ima + nst.ToString
                    End While
                    ' Only the object's own file is renumbered; its estimates keep their numbers
                    ' because their file extension is the object's new number.
                    File.Copy(Clonefolder + "\" + nSrc.ToString & ".O", tekfolder + "\" + nst.ToString & ".O")

                    ' The target catalog is reloaded only after the copy, so a failed copy leaves
                    ' it untouched.
                    dsPaste.Clear()
                    dsPaste.ReadXml(tekfolder + "\info.x")
                    rowNew = dsPaste.Tables(0).NewRow

                    rowNew.Item("Folder") = "Импорт"
                    rowNew.Item("Nomer") = nst
                    rowNew.Item("Ext") = 0
                    rowNew.Item("Tip") = 1
                    If Not prYes Then
                        rowNew.Item("Naim") = ima
                    Else
                        rowNew.Item("Naim") = "(пересчет в 2009) " + ima
                    End If
                    rowNew.Item("Nomm") = Nomm
                    ' An object row carries no Vid, S1 or S2 values of its own.
                    rowNew.Item("Vid") = 0
                    rowNew.Item("S1") = 0
                    rowNew.Item("S2") = 0
                    rowNew.Item("R") = okr
                    rowNew.Item("G") = vrab

                    dsPaste.Tables(0).Rows.Add(rowNew)
                    ' Each staged estimate keeps its Nomer but gets Ext = nst, so it points at the
                    ' object's new number. E.g. object 5 imported as 6 gives estimate rows with
                    ' Ext 6.
                    For Each rowNew In tablePn.Rows
                        rowObr = dsPaste.Tables(0).NewRow
                        rowObr.Item("Folder") = "Импорт"
                        rowObr.Item("Nomer") = rowNew.Item("Nomer")
                        rowObr.Item("Tip") = rowNew.Item("Tip")
                        rowObr.Item("Naim") = rowNew.Item("Naim")
                        rowObr.Item("Nomm") = rowNew.Item("Nomm")
                        rowObr.Item("Vid") = rowNew.Item("Vid")
                        rowObr.Item("S1") = rowNew.Item("S1")
                        rowObr.Item("S2") = rowNew.Item("S2")
                        rowObr.Item("R") = rowNew.Item("R")
                        rowObr.Item("G") = rowNew.Item("G")
                        rowObr.Item("Ext") = nst
                        dsPaste.Tables(0).Rows.Add(rowObr)
                    Next
                    dsPaste.AcceptChanges()
                    dsPaste.WriteXml(tekfolder + "\info.x")

                    tnCursor.ImageIndex = 7
                    tnCursor.SelectedImageIndex = 7
                    If Not prYes Then
                        tndp.Text = ima
                    Else
                        tndp.Text = "(пересчет в 2009) " + ima
                    End If
                    tndp.Tag = "O" + nst.ToString

                    ' The new node reuses the exchange node's children, whose tags keep the
                    ' estimates' unchanged numbers.
                    For Each dCopy In tnCursor.Nodes
                        tndp.Nodes.Add(dCopy.Clone)
                    Next
                    For Each dCopy In tnCursor.Nodes
                        ' Each estimate file is renamed by extension only: "12.5" in the exchange
                        ' folder becomes "12.6" when object 5 is imported as 6.
                        File.Copy(Clonefolder + "\" + Mid(dCopy.Tag, 2) + "." & Mid(tnCursor.Tag, 2), tekfolder + "\" + Mid(dCopy.Tag, 2) + "." & nst.ToString)
                    Next

                    ' Recalculation of an object: its file gets R and G from nGur, each estimate
                    ' is recalculated, and the object's name is prefixed.
                    If prYes Then
                        Dim ds As New DataSet
                        ds.ReadXmlSchema(sPath + "\dsOsm.xsd")
                        ds.Tables(0).Columns.Remove("R")
                        ds.Tables(0).Columns.Remove("G")
                        ' R and G are removed before the object file is read and re-added empty,
                        ' so the values written come from nGur.
                        ReadXmlFile(ds, tekfolder + "\" + Mid(tndp.Tag, 2) + ".O")

                        csSmeta = New DataColumn
                        csSmeta.ColumnName = "R"
                        csSmeta.DataType = Type.GetType("System.Int16")
                        ds.Tables(0).Columns.Add(csSmeta)
                        ' Only the first row of the object file gets the values.
                        ds.Tables(0).Rows(0).Item("R") = Val(Mid(nGur, 5))
                        csSmeta = New DataColumn
                        csSmeta.ColumnName = "G"
                        csSmeta.DataType = Type.GetType("System.Int16")
                        ds.Tables(0).Columns.Add(csSmeta)
                        ds.Tables(0).Rows(0).Item("G") = Val(Mid(nGur, 1, 4))

                        ds.AcceptChanges()
                        WriteXmlFile(ds, tekfolder + "\" + Mid(tndp.Tag, 2) + ".O")

                        pBar.Visible = True
                        If Not tndp.FirstNode Is Nothing Then
                            For Each dCopy In tndp.Nodes
                                ' Each estimate is recalculated with its parent's number, which is
                                ' the object's new number nst.
                                Pereschet(dCopy, tekfolder, Mid(dCopy.Parent.Tag, 2))
                            Next
                        End If

                        ' The object file is read again after recalculation, so the name prefix is
                        ' applied to what Pereschet left on disk.
                        ds.Clear()
                        ds.ReadXmlSchema(sPath + "\dsOsm.xsd")
                        ReadXmlFile(ds, tekfolder + "\" + Mid(tndp.Tag, 2) + ".O")
                        ds.Tables(0).Rows(0).Item("Naim") = "(пересчет в 2009) " & ds.Tables(0).Rows(0).Item("Naim")
                        ds.AcceptChanges()
                        WriteXmlFile(ds, tekfolder + "\" + Mid(tndp.Tag, 2) + ".O")

                        ' The row is found by the object's new number.
                        dvPaste = New DataView(dsPaste.Tables(0))
                        dvPaste.RowFilter = "Tip=1 and Nomer=" & Mid(tndp.Tag, 2)
                        dvPaste.Item(0).BeginEdit()
                        dvPaste.Item(0).EndEdit()
                        dsPaste.AcceptChanges()
                        dsPaste.WriteXml(tekfolder + "\info.x")
                        pBar.Visible = False
                    End If

                    ' As for estimates, the node appears only if an "Импорт" node exists in frmM's
                    ' tree.
                    For Each TrTemp In frmM.TreeDB.Nodes
                        If TrTemp.Text = "Импорт" Then
                            tndp.ImageIndex = 1
                            tndp.SelectedImageIndex = 9
                            TrTemp.Nodes.Add(tndp)
                            Exit For
                        End If
                    Next
                    If prYes Then
                        MessageBox.Show("Импорт с пересчетом произведен!", "Пересчет сметы в 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Импорт произведен!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            ElseIf Mid(tnCursor.Tag, 1, 1) = "S" Then
                Try
                    ' A construction project: its Tip 5 row and "<n>.St" file, its Tip 4 estimates
                    ' ("<e>.L<s>"), its Tip 3 objects ("<o>.O<s>") and their Tip 2 estimates
                    ' ("<e>.<o>").
                    dvPaste = New DataView(dsPaste.Tables(0))
                    nst = Mid(tnCursor.Tag, 2)
                    nSrc = nst
                    dvPaste.RowFilter = "Tip=5 and Nomer=" & nSrc
                    ima = dvPaste.Item(0).Item("Naim")
                    Nomm = dvPaste.Item(0).Item("Nomm")

                    Dim okr, vrab As Short
                    If Not prYes Then
                        okr = dvPaste.Item(0).Item("R")
                        vrab = dvPaste.Item(0).Item("G")
                    Else
                        okr = Val(Mid(nGur, 5))
                        vrab = Val(Mid(nGur, 1, 4))
                    End If

                    ' The project's own estimates are staged first; they keep their numbers and
                    ' only change owner later.
                    dvPaste.RowFilter = "Tip=4 and Ext=" & nSrc
                    For j = 0 To dvPaste.Count - 1
                        rowNew = tablePn.NewRow
                        rowNew.Item("Nomer") = dvPaste.Item(j).Item("Nomer")
                        rowNew.Item("Ext") = dvPaste.Item(j).Item("Ext")
                        rowNew.Item("Tip") = dvPaste.Item(j).Item("Tip")
                        rowNew.Item("Naim") = dvPaste.Item(j).Item("Naim")
                        rowNew.Item("Nomm") = dvPaste.Item(j).Item("Nomm")
                        rowNew.Item("Vid") = dvPaste.Item(j).Item("Vid")
                        rowNew.Item("S1") = dvPaste.Item(j).Item("S1")
                        rowNew.Item("S2") = dvPaste.Item(j).Item("S2")
                        If Not prYes Then
                            rowNew.Item("R") = dvPaste.Item(j).Item("R")
                            rowNew.Item("G") = dvPaste.Item(j).Item("G")
                        Else
                            rowNew.Item("R") = Val(Mid(nGur, 5))
                            rowNew.Item("G") = Val(Mid(nGur, 1, 4))
                        End If
                        tablePn.Rows.Add(rowNew)
                    Next

                    ' The project number moves up until "<nst>.St" is free, with the name growing
                    ' as in the estimate case.
                    While File.Exists(tekfolder + "\" + nst.ToString & ".St")
                        nst = nst + 1
                        ima = ima + nst.ToString
                    End While
                    File.Copy(Clonefolder + "\" + nSrc.ToString & ".St", tekfolder + "\" + nst.ToString & ".St")


                    ' Here the node's text and tag are set only when the "Импорт" node is found;
                    ' without it the node stays empty but its children are still built.
                    For Each TrTemp In frmM.TreeDB.Nodes
                        If TrTemp.Text = "Импорт" Then
                            If Not prYes Then
                                tndp.Text = ima
                            Else
                                tndp.Text = "(пересчет в 2009) " + ima
                            End If
                            tndp.Tag = "S" + nst.ToString
                            tndp.ImageIndex = 11
                            tndp.SelectedImageIndex = 12
                            TrTemp.Nodes.Add(tndp)
                            Exit For
                        End If
                    Next

                    ' Estimate files keep their numbers and change only the project part of the
                    ' extension: "4.L2" becomes "4.L3" when project 2 is imported as 3.
                    For Each dCopy In tnCursor.Nodes
                        If Mid(dCopy.Tag, 1, 1) = "L" And Mid(dCopy.Parent.Tag, 1, 1) = "S" Then
                            File.Copy(Clonefolder + "\" + Mid(dCopy.Tag, 2) + ".L" & Mid(tnCursor.Tag, 2), tekfolder + "\" + Mid(dCopy.Tag, 2) + ".L" & nst.ToString)
                            tndp.Nodes.Add(dCopy.Clone)
                        End If
                    Next

                    ' Each project object is renumbered on its own by the "<n>.O*" files already
                    ' present, which covers both top-level and project objects.
                    dvPaste.RowFilter = "Tip=3 and Ext=" & nSrc
                    For j = 0 To dvPaste.Count - 1
                        Dim chast As Short = dvPaste.Item(j).Item("Nomer")
                        Dim Vitm As Short = chast
                        Dim sFile As String

                        ' Dir returns an empty string when nothing matches. E.g. object 5 with
                        ' "5.O1" already in the folder moves to 6 if no "6.O*" exists.
                        sFile = Dir(tekfolder + "\" + chast.ToString & ".O*", FileAttribute.Normal)
                        While sFile <> ""
                            chast = chast + 1
                            sFile = Dir(tekfolder + "\" + chast.ToString & ".O*", FileAttribute.Normal)
                        End While

                        ' The object file is copied from its old number and project to the new
                        ' number and new project: "5.O2" becomes "6.O3".
                        File.Copy(Clonefolder + "\" + Vitm.ToString & ".O" & nSrc.ToString, tekfolder + "\" + chast.ToString & ".O" & nst.ToString)

                        ' The staged row keeps the object's source number in Nomer and holds its
                        ' new number in Ext; the catalog row written below swaps these.
                        rowNew = tablePn.NewRow
                        rowNew.Item("Nomer") = dvPaste.Item(j).Item("Nomer")
                        rowNew.Item("Ext") = chast
                        rowNew.Item("Tip") = dvPaste.Item(j).Item("Tip")
                        rowNew.Item("Naim") = dvPaste.Item(j).Item("Naim")
                        rowNew.Item("Nomm") = dvPaste.Item(j).Item("Nomm")
                        rowNew.Item("Vid") = dvPaste.Item(j).Item("Vid")
                        rowNew.Item("S1") = dvPaste.Item(j).Item("S1")
                        rowNew.Item("S2") = dvPaste.Item(j).Item("S2")
                        If Not prYes Then
                            rowNew.Item("R") = dvPaste.Item(j).Item("R")
                            rowNew.Item("G") = dvPaste.Item(j).Item("G")
                        Else
                            rowNew.Item("R") = Val(Mid(nGur, 5))
                            rowNew.Item("G") = Val(Mid(nGur, 1, 4))
                        End If
                        tablePn.Rows.Add(rowNew)
                    Next
                    ' Each staged object's estimates are found in the source by its old number and
                    ' staged with Ext = the object's new number.
                    dvPn = New DataView(tablePn)
                    dvPn.RowFilter = "Tip=3"
                    For j = 0 To dvPn.Count - 1
                        dvPaste.RowFilter = "Tip=2 and Ext=" & dvPn.Item(j).Item("Nomer")
                        For i = 0 To dvPaste.Count - 1
                            rowNew = tablePn.NewRow
                            rowNew.Item("Nomer") = dvPaste.Item(i).Item("Nomer")
                            rowNew.Item("Ext") = dvPn.Item(j).Item("Ext")
                            rowNew.Item("Tip") = dvPaste.Item(i).Item("Tip")
                            rowNew.Item("Naim") = dvPaste.Item(i).Item("Naim")
                            rowNew.Item("Nomm") = dvPaste.Item(i).Item("Nomm")
                            rowNew.Item("Vid") = dvPaste.Item(i).Item("Vid")
                            rowNew.Item("S1") = dvPaste.Item(i).Item("S1")
                            rowNew.Item("S2") = dvPaste.Item(i).Item("S2")
                            rowNew.Item("R") = IIf(prYes, Val(Mid(nGur, 5)), dvPaste.Item(i).Item("R"))
                            rowNew.Item("G") = IIf(prYes, Val(Mid(nGur, 1, 4)), dvPaste.Item(i).Item("G"))
                            tablePn.Rows.Add(rowNew)
                        Next
                    Next


                    ' The source rows are all staged by now, so dsPaste can switch to the target
                    ' catalog.
                    dsPaste.Clear()
                    dsPaste.ReadXml(tekfolder + "\info.x")

                    rowNew = dsPaste.Tables(0).NewRow
                    rowNew.Item("Folder") = "Импорт"
                    rowNew.Item("Nomer") = nst
                    rowNew.Item("Ext") = 0
                    rowNew.Item("Tip") = 5
                    If Not prYes Then
                        rowNew.Item("Naim") = ima
                    Else
                        rowNew.Item("Naim") = "(пересчет в 2009) " + ima
                    End If
                    rowNew.Item("Nomm") = Nomm
                    rowNew.Item("Vid") = 0
                    rowNew.Item("S1") = 0
                    rowNew.Item("S2") = 0
                    rowNew.Item("R") = okr
                    rowNew.Item("G") = vrab
                    dsPaste.Tables(0).Rows.Add(rowNew)
                    ' The staged rows are rewritten by Tip to point at the new numbers.
                    For Each rowNew In tablePn.Rows
                        rowObr = dsPaste.Tables(0).NewRow
                        rowObr.Item("Folder") = "Импорт"
                        rowObr.Item("Tip") = rowNew.Item("Tip")
                        rowObr.Item("Naim") = rowNew.Item("Naim")
                        rowObr.Item("Nomm") = rowNew.Item("Nomm")
                        rowObr.Item("Vid") = rowNew.Item("Vid")
                        rowObr.Item("S1") = rowNew.Item("S1")
                        rowObr.Item("S2") = rowNew.Item("S2")
                        rowObr.Item("R") = rowNew.Item("R")
                        rowObr.Item("G") = rowNew.Item("G")
                        ' A project estimate keeps its number and points at the new project.
                        If rowNew.Item("Tip") = 4 Then
                            rowObr.Item("Nomer") = rowNew.Item("Nomer")
                            rowObr.Item("Ext") = nst
                        ElseIf rowNew.Item("Tip") = 3 Then
                            ' A project object takes its new number from Ext and points at the new
                            ' project.
                            rowObr.Item("Nomer") = rowNew.Item("Ext")
                            rowObr.Item("Ext") = nst
                            ' The matching exchange node is found by the object's old number; its
                            ' estimate files are copied to the new object number and the node is
                            ' rebuilt under the new project node.
                            For Each TrTemp In tnCursor.Nodes
                                If Mid(TrTemp.Tag, 1, 1) = "O" And Mid(TrTemp.Tag, 2) = rowNew.Item("Nomer") Then
                                    Dim tdTemp As TreeNode
                                    tdTemp = New TreeNode
                                    tdTemp.Text = rowNew.Item("Naim").ToString
                                    tdTemp.Tag = "O" + rowNew.Item("Ext").ToString
                                    tdTemp.ImageIndex = 14
                                    tdTemp.SelectedImageIndex = 9
                                    For Each dCopy In TrTemp.Nodes
                                        ' E.g. estimate 12 of object 5 that became 6: "12.5" is
                                        ' copied to "12.6".
                                        File.Copy(Clonefolder + "\" + Mid(dCopy.Tag, 2) + "." & Mid(TrTemp.Tag, 2), tekfolder + "\" + Mid(dCopy.Tag, 2) + "." & rowNew.Item("Ext").ToString)
                                        tdTemp.Nodes.Add(dCopy.Clone)
                                    Next
                                    tndp.Nodes.Add(tdTemp)
                                End If
                            Next
                        Else
                            ' An object's estimate keeps its number, and its Ext was already set
                            ' to the new object number.
                            rowObr.Item("Nomer") = rowNew.Item("Nomer")
                            rowObr.Item("Ext") = rowNew.Item("Ext")
                        End If
                        dsPaste.Tables(0).Rows.Add(rowObr)
                    Next
                    ' The catalog is written only after all project files are copied, so an
                    ' earlier failure leaves it unchanged.
                    dsPaste.AcceptChanges()
                    dsPaste.WriteXml(tekfolder + "\info.x")

                    ' Unlike the other branches, no recalculation runs here; prYes changes only
                    ' the names and R and G.
                    tnCursor.ImageIndex = 7
                    tnCursor.SelectedImageIndex = 7


                    If prYes Then
                        MessageBox.Show("Импорт с пересчетом произведен!", "Пересчет сметы в 2009", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Импорт произведен!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                Catch ex As Exception
                    MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            Else
                ' Items under an object or project cannot be imported on their own.
                MessageBox.Show("Обмен привязанными объектами, сметами не производится!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected item from the exchange folder chPath, first from its catalog and then
    ''' its files, after a confirmation that defaults to No.
    ''' </summary>
    Private Sub MDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDel.Click
        Dim vnode, SelNode As TreeNode
        Dim dvOb1, dvOb2 As DataView
        Dim i As Integer
        Dim dsOb As New DataSet


        SelNode = TreeDB.SelectedNode
        If SelNode Is Nothing Then Exit Sub
        ' The root cannot be deleted.
        If Mid(SelNode.Tag, 1, 1) = "P" Then Exit Sub

        Dim resObr As DialogResult
        resObr = MessageBox.Show("Вы хотите удалить - " + SelNode.Text + vbCrLf + "Продолжить?", "Удаление", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
        If resObr = DialogResult.Yes Then


            dsOb.Clear()
            ' The catalog here is the exchange folder's, not the import folder's.
            dsOb.ReadXml(chPath + "\info.x")

            dvOb1 = New DataView(dsOb.Tables(0))
            dvOb2 = New DataView(dsOb.Tables(0))

            ' An object at the top level: its row and its estimates' rows go first.
            If Mid(SelNode.Tag, 1, 1) = "O" And Mid(SelNode.Parent.Tag, 1, 1) = "P" Then

                dvOb1.RowFilter = "Tip=1 and Nomer=" & Mid(SelNode.Tag, 2)
                ' Item(0) throws if the row is missing; this line is outside the Try below.
                dvOb1.Item(0).Delete()
                dvOb1.RowFilter = "Tip=2 and Ext=" & Mid(SelNode.Tag, 2)
                ' A deleted row leaves the view, so the loop ends once every matching estimate is
                ' deleted.
                While dvOb1.Count > 0
                    dvOb1.Item(0).Delete()
                End While
                ' The catalog is saved before any file is deleted. A failing delete is shown, and
                ' the node then stays in the tree.
                dsOb.AcceptChanges()
                dsOb.WriteXml(chPath + "\info.x")

                Try
                    File.Delete(chPath + "\" + Mid(SelNode.Tag, 2) + ".O")

                    For Each vnode In SelNode.Nodes()
                        File.Delete(chPath + "\" + Mid(vnode.Tag, 2) + "." & Mid(SelNode.Tag, 2))
                    Next

                    SelNode.Remove()
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            ElseIf Mid(SelNode.Tag, 1, 1) = "L" And Mid(SelNode.Parent.Tag, 1, 1) = "P" Then
                ' A standalone estimate has one row and one "<n>.0" file.
                dvOb1.RowFilter = "Tip=0 and Nomer=" & Mid(SelNode.Tag, 2)
                dvOb1.Item(0).Delete()
                dsOb.AcceptChanges()
                dsOb.WriteXml(chPath + "\info.x")

                Try
                    ' The node is removed only if the file delete succeeds.
                    File.Delete(chPath + "\" + Mid(SelNode.Tag, 2) + ".0")
                    SelNode.Remove()
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            ElseIf Mid(SelNode.Tag, 1, 1) = "S" Then
                ' Here the catalog changes and the file deletes share one Try, and a missing row
                ' or file is skipped rather than failing.
                Try
                    dvOb1.RowFilter = "Tip=5 and Nomer=" & Mid(SelNode.Tag, 2)
                    If dvOb1.Count > 0 Then dvOb1.Item(0).Delete()
                    dvOb1.RowFilter = "Tip=4 and Ext=" & Mid(SelNode.Tag, 2)
                    While dvOb1.Count > 0
                        dvOb1.Item(0).Delete()
                    End While
                    ' The objects' estimates are deleted before the objects, whose Nomer values
                    ' are needed to find them.
                    dvOb1.RowFilter = "Tip=3 and Ext=" & Mid(SelNode.Tag, 2)
                    For i = 0 To dvOb1.Count - 1
                        dvOb2.RowFilter = "Tip=2 and Ext=" & dvOb1.Item(i).Item("Nomer")
                        While dvOb2.Count > 0
                            dvOb2.Item(0).Delete()
                        End While
                    Next
                    While dvOb1.Count > 0
                        dvOb1.Item(0).Delete()
                    End While
                    dsOb.AcceptChanges()
                    dsOb.WriteXml(chPath + "\info.x")

                    ' File names follow Paste: "<s>.St", "<e>.L<s>", "<o>.O<s>" and "<e>.<o>".
                    If File.Exists(chPath + "\" + Mid(SelNode.Tag, 2) + ".St") Then
                        File.Delete(chPath + "\" + Mid(SelNode.Tag, 2) + ".St")
                    End If
                    For Each vnode In SelNode.Nodes()
                        If Mid(vnode.Tag, 1, 1) = "L" Then
                            If File.Exists(chPath + "\" + Mid(vnode.Tag, 2) + ".L" & Mid(SelNode.Tag, 2)) Then
                                File.Delete(chPath + "\" + Mid(vnode.Tag, 2) + ".L" & Mid(SelNode.Tag, 2))
                            End If
                        ElseIf Mid(vnode.Tag, 1, 1) = "O" Then
                            If File.Exists(chPath + "\" + Mid(vnode.Tag, 2) + ".O" & Mid(SelNode.Tag, 2)) Then
                                File.Delete(chPath + "\" + Mid(vnode.Tag, 2) + ".O" & Mid(SelNode.Tag, 2))
                            End If

                            Dim tnod As TreeNode
                            For Each tnod In vnode.Nodes()
                                If File.Exists(chPath + "\" + Mid(tnod.Tag, 2) + "." & Mid(vnode.Tag, 2)) Then
                                    File.Delete(chPath + "\" + Mid(tnod.Tag, 2) + "." & Mid(vnode.Tag, 2))
                                End If
                            Next
                        End If
                    Next
                    ' The node is removed only after every delete above succeeded.
                    SelNode.Remove()
                Catch ex As Exception
                    MessageBox.Show(ex.ToString, "Ошибка обмена данными", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            Else
                ' Items under an object or project cannot be deleted here.
                MessageBox.Show("Удаление привязанных объектов, смет не производится!", "Обмен данными", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If


        End If

    End Sub


    ''' <summary>
    ''' Called with the new tree node, the import folder and the owning object's number, which is 0
    ''' for a standalone estimate; both callers show pBar around the call.
    ''' </summary>
    Private Sub Pereschet(ByVal selnode As TreeNode, ByVal tekfolder As String, ByVal boss As Short)



    End Sub

End Class
