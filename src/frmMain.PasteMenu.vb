' Pastes a copy of the node held in CloneNode into the folder that holds the node selected in
' TreeDB, duplicating its files on disk and its rows in that folder's info.x index. The node is an
' estimate, an object or a construction, told apart by the first letter L, O or S of its Tag. The
' form-level CloneNode, CloneBoss (the Tag of the copied node's parent) and CloneFolder must
' already describe the source before this menu is clicked. Each branch runs in the same order:
' read the source index, find a free number in the destination by probing file names, copy the
' files, append rows and write info.x back, rename the copy inside its own data file, then add the
' matching tree nodes. An exception inside any branch clears CloneNode and shows a single
' paste-error message.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub MPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MPaste.Click

        Dim mr As DialogResult
        ' Tree node for the pasted copy; in the O and S branches the cloned child nodes are hung
        ' under it after it is already in the tree.
        Dim NewNode As New TreeNode
        ' Reassigned to a fresh node for each object of a pasted construction, so every object
        ' gets its own subtree.
        Dim NewNode1 As New TreeNode
        Dim TekDS As New DataSet
        ' Scratch table with the index structure but no rows; it holds child rows taken from the
        ' source index, because TekDS is later cleared and refilled with the destination index.
        Dim TekDT As New DataTable
        Dim NewRow As DataRow
        Dim NewRow1 As DataRow
        ' Number of the copied item in the source folder, taken from its Tag after the type
        ' letter.
        Dim iShifr As Short
        ' Number given to the copy; it starts equal to iShifr and is raised until free. As a
        ' Short, counting past 32767 throws, which ends in the Catch message.
        Dim iNewShifr As Short
        Dim View As DataView
        Dim cnt As Integer
        Dim nNomSrc As Short
        ' A node must be selected in TreeDB when the menu is used.
        Dim nd As TreeNode = TreeDB.SelectedNode
        Dim Distinat As String = ""

        ' Climbs at most three levels to find the folder (Tag starting with P); selecting an
        ' estimate inside an object inside folder A reaches A at the grandparent test. The last
        ' case takes the great-grandparent's text without checking its Tag.
        If Mid(nd.Tag, 1, 1) = "P" Then
            Distinat = nd.Text
        ElseIf Mid(nd.Parent.Tag, 1, 1) = "P" Then
            Distinat = nd.Parent.Text
        ElseIf Mid(nd.Parent.Parent.Tag, 1, 1) = "P" Then
            Distinat = nd.Parent.Parent.Text
        Else
            Distinat = nd.Parent.Parent.Parent.Text
        End If

        ' The prompt names the kind of item being pasted; Button2 (No) is the default, so pressing
        ' Enter cancels.
        If Mid(CloneNode.Tag, 1, 1) = "L" Then
            mr = MessageBox.Show("Вставить смету - " & CloneNode.Text & " в папку - " & Distinat & "?", "Вставка", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ElseIf Mid(CloneNode.Tag, 1, 1) = "O" Then
            mr = MessageBox.Show("Вставить объект - " & CloneNode.Text & " в папку - " & Distinat & "?", "Вставка", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        Else
            mr = MessageBox.Show("Вставить стройку - " & CloneNode.Text & " в папку - " & Distinat & "?", "Вставка", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        End If

        If mr = Windows.Forms.DialogResult.Yes Then

            ' The folder schema is loaded first, so the rows read from info.x get its typed
            ' columns.
            TekDS.ReadXmlSchema(sPath & "\dsFol.xsd")
            ' Clone copies the table structure only, giving TekDT the same columns with no rows.
            TekDT = TekDS.Tables(0).Clone

            ' Estimate lying directly in a folder.
            If Mid(CloneNode.Tag, 1, 1) = "L" And Mid(CloneBoss, 1, 1) = "P" Then
                Try

                    ' One info.x per folder holds rows of every item kind, told apart by Tip and
                    ' linked to a parent through Ext.
                    ReadXmlFile(TekDS, smPath & "\" & CloneFolder & "\info.x")
                    View = New DataView(TekDS.Tables(0))
                    iNewShifr = Mid(CloneNode.Tag, 2)
                    Dim sVal As String

                    Dim nNom As String
                    Dim cQs1 As Long
                    Dim cQs2 As Long
                    Dim nVid As Short
                    Dim cV As Short
                    Dim cG As Short

                    iShifr = iNewShifr
                    ' Tip=0 marks a top-level estimate. If no row matches, View(0) throws and the
                    ' Catch reports that the node has moved.
                    View.RowFilter = "Tip=0 and Nomer=" & iShifr

                    sVal = View(0)("Naim")
                    nNom = View(0)("Nomm")
                    nVid = View(0)("Vid")
                    cQs1 = View(0)("S1")
                    cQs2 = View(0)("S2")
                    cV = View(0)("R")
                    cG = View(0)("G")

                    ' Estimate files are named by number with extension .0; with tag L3 and files
                    ' 3.0 and 4.0 already in the destination, the copy becomes 5.
                    Do While System.IO.File.Exists(smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0") = True
                        iNewShifr = iNewShifr + 1
                    Loop

                    ' File.Copy does not overwrite, so the free-number loop above is what keeps
                    ' the copy from failing on an existing name.
                    System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & iShifr.ToString & ".0", smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0")

                    ' Clear drops the source rows so the index written back below holds only the
                    ' destination folder's rows plus the new one.
                    TekDS.Clear()
                    ReadXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    NewRow = TekDS.Tables(0).NewRow
                    NewRow("Folder") = Distinat
                    NewRow("Nomer") = iNewShifr
                    NewRow("Ext") = 0
                    NewRow("Tip") = 0
                    ' The copy's name is the prefix, the original name and the new number run
                    ' together: "Roof" copied as number 5 becomes "(копия) Roof5".
                    NewRow("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    NewRow("Nomm") = nNom
                    NewRow("Vid") = nVid
                    NewRow("S1") = cQs1
                    NewRow("S2") = cQs2
                    NewRow("R") = cV
                    NewRow("G") = cG
                    TekDS.Tables(0).Rows.Add(NewRow)
                    ' Rows are accepted before writing so they are stored as unchanged data.
                    TekDS.AcceptChanges()
                    WriteXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    ' mdsSm is replaced with a new dataset using the estimate schema, so the
                    ' copied file is read with its own columns.
                    mdsSm = New DataSet()
                    mdsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")
                    ReadXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0")
                    ' The title is kept in the first row of the file's first table; it is set to
                    ' the same name as the index row so both agree.
                    mdsSm.Tables(0).Rows(0).Item("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    mdsSm.AcceptChanges()
                    WriteXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0")


                    ' Only top-level nodes are searched, and the first one whose text equals the
                    ' folder name gets the copy; if none matches, the files and index row exist
                    ' but no node is shown.
                    For Each nNode As TreeNode In TreeDB.Nodes

                        If nNode.Text = Distinat Then
                            NewNode.Text = "(копия) " & sVal & iNewShifr.ToString
                            NewNode.Tag = "L" & iNewShifr.ToString
                            NewNode.ImageIndex = 2
                            NewNode.SelectedImageIndex = 5
                            nNode.Nodes.Add(NewNode)
                            Exit For
                        End If

                    Next

                Catch ex As Exception
                    ' CloneNode is cleared so the source must be copied again; files and index
                    ' rows written before the exception are left in place.
                    CloneNode = Nothing
                    MessageBox.Show("Узел перемещен - вставка невозможна!", "Ошибка вставки", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            ElseIf Mid(CloneNode.Tag, 1, 1) = "L" And Not Mid(CloneBoss, 1, 1) = "P" Then
                Try

                    ReadXmlFile(TekDS, smPath & "\" & CloneFolder & "\info.x")
                    View = New DataView(TekDS.Tables(0))
                    iNewShifr = Mid(CloneNode.Tag, 2)
                    Dim sVal As String
                    Dim nNom As String
                    Dim cQs1 As Long
                    Dim cQs2 As Long
                    Dim nVid As Short

                    Dim cV As Short
                    Dim cG As Short

                    iShifr = iNewShifr
                    ' With CloneBoss "O7" and tag "L3" the filter is "Tip=2 and Nomer=3 and
                    ' Ext=7"; inside a construction the estimate row has Tip=4 and Ext holds the
                    ' construction number.
                    If Mid(CloneBoss, 1, 1) = "O" Then
                        View.RowFilter = "Tip=2 and Nomer=" & iShifr & " and Ext=" & CShort(Mid(CloneBoss, 2))
                    Else
                        View.RowFilter = "Tip=4 and Nomer=" & iShifr & " and Ext=" & CShort(Mid(CloneBoss, 2))
                    End If
                    sVal = View(0)("Naim")
                    nNom = View(0)("Nomm")
                    nVid = View(0)("Vid")
                    cQs1 = View(0)("S1")
                    cQs2 = View(0)("S2")
                    cV = View(0)("R")
                    cG = View(0)("G")

                    Do While System.IO.File.Exists(smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0") = True
                        iNewShifr = iNewShifr + 1
                    Loop

                    ' Nested estimate files carry the parent number in the extension, "3.7" under
                    ' object 7 and "3.L7" under construction 7; the copy is always written as a
                    ' top-level ".0" file.
                    If Mid(CloneBoss, 1, 1) = "O" Then
                        System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & iShifr.ToString & "." & Mid(CloneBoss, 2), smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0")
                    Else
                        System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & iShifr.ToString & ".L" & Mid(CloneBoss, 2), smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0")
                    End If

                    TekDS.Clear()
                    ReadXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    ' The copy is recorded as a top-level estimate (Tip 0, Ext 0), no longer tied
                    ' to any parent.
                    NewRow = TekDS.Tables(0).NewRow
                    NewRow("Folder") = Distinat
                    NewRow("Nomer") = iNewShifr
                    NewRow("Ext") = 0
                    NewRow("Tip") = 0
                    NewRow("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    NewRow("Nomm") = nNom
                    NewRow("Vid") = nVid
                    NewRow("S1") = cQs1
                    NewRow("S2") = cQs2
                    NewRow("R") = cV
                    NewRow("G") = cG
                    TekDS.Tables(0).Rows.Add(NewRow)

                    TekDS.AcceptChanges()
                    WriteXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    ' The copied file is reopened with the estimate schema so only its title
                    ' changes.
                    mdsSm = New DataSet()
                    mdsSm.ReadXmlSchema(sPath & "\dsLsm.xsd")
                    ReadXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0")
                    mdsSm.Tables(0).Rows(0).Item("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    mdsSm.AcceptChanges()
                    WriteXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".0")

                    ' Same top-level lookup as the other branches; the new node is an estimate
                    ' whatever its source parent was.
                    For Each nNode As TreeNode In TreeDB.Nodes

                        If nNode.Text = Distinat Then
                            NewNode.Text = "(копия) " & sVal & iNewShifr.ToString
                            NewNode.Tag = "L" & iNewShifr.ToString
                            NewNode.ImageIndex = 2
                            NewNode.SelectedImageIndex = 5
                            nNode.Nodes.Add(NewNode)
                            Exit For
                        End If

                    Next

                Catch ex As Exception
                    ' CloneNode is cleared and work already done on disk stays.
                    CloneNode = Nothing
                    MessageBox.Show("Узел перемещен - вставка невозможна!", "Ошибка вставки", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            ElseIf Mid(CloneNode.Tag, 1, 1) = "O" Then
                Try
                    ReadXmlFile(TekDS, smPath & "\" & CloneFolder & "\info.x")
                    Dim i As Short
                    View = New DataView(TekDS.Tables(0))
                    iNewShifr = Mid(CloneNode.Tag, 2)
                    Dim sVal As String
                    Dim nNom As String
                    Dim cV As Short
                    Dim cG As Short
                    Dim sRes As String

                    iShifr = iNewShifr
                    ' An object directly in a folder has Tip=1; one inside a construction has
                    ' Tip=3 with Ext set to the construction number.
                    If Mid(CloneBoss, 1, 1) = "P" Then
                        View.RowFilter = "Tip=1 and Nomer=" & iShifr
                    Else
                        View.RowFilter = "Tip=3 and Nomer=" & iShifr & " and Ext=" & CShort(Mid(CloneBoss, 2))
                    End If

                    sVal = View(0)("Naim")
                    nNom = View(0)("Nomm")
                    cV = View(0)("R")
                    cG = View(0)("G")

                    ' The object's estimates are the Tip=2 rows whose Ext is the object number;
                    ' they are copied into TekDT before TekDS is cleared.
                    View.RowFilter = "Tip=2 and Ext=" & iShifr

                    For i = 0 To View.Count - 1
                        NewRow = TekDT.NewRow
                        NewRow("Nomer") = View.Item(i).Item("Nomer")
                        NewRow("Ext") = View.Item(i).Item("Ext")
                        NewRow("Tip") = View.Item(i).Item("Tip")
                        NewRow("Naim") = View.Item(i).Item("Naim")
                        NewRow("Nomm") = View.Item(i).Item("Nomm")
                        NewRow("Vid") = View.Item(i).Item("Vid")
                        NewRow("S1") = View.Item(i).Item("S1")
                        NewRow("S2") = View.Item(i).Item("S2")
                        NewRow("R") = View.Item(i).Item("R")
                        NewRow("G") = View.Item(i).Item("G")
                        TekDT.Rows.Add(NewRow)
                    Next

                    ' The pattern ".O*" matches both a folder-level object file "n.O" and one
                    ' inside a construction "n.O<k>", so the chosen number is unused by either;
                    ' Dir returns an empty string when nothing matches.
                    sRes = Dir(smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".O*", FileAttribute.Normal)

                    Do Until sRes = ""
                        iNewShifr = iNewShifr + 1
                        sRes = Dir(smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".O*", FileAttribute.Normal)
                    Loop

                    ' The source is "n.O" for a folder object or "n.O<k>" for one in construction
                    ' k; the copy is always a folder-level "n.O".
                    If Mid(CloneBoss, 1, 1) = "P" Then
                        System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & iShifr.ToString & ".O", smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".O")
                    Else
                        System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & iShifr.ToString & ".O" & Mid(CloneBoss, 2), smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".O")
                    End If


                    TekDS.Clear()
                    ReadXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    NewRow = TekDS.Tables(0).NewRow
                    NewRow("Folder") = Distinat
                    NewRow("Nomer") = iNewShifr
                    NewRow("Ext") = 0
                    ' The copy becomes a folder-level object (Tip 1, Ext 0); Vid, S1 and S2 are
                    ' written as zero.
                    NewRow("Tip") = 1
                    NewRow("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    NewRow("Nomm") = nNom
                    NewRow("Vid") = 0
                    NewRow("S1") = 0
                    NewRow("S2") = 0
                    NewRow("R") = cV
                    NewRow("G") = cG
                    TekDS.Tables(0).Rows.Add(NewRow)


                    ' Estimate rows keep their own numbers and only Ext moves to the new object
                    ' number, because their files are kept apart by the object number in the
                    ' extension.
                    For Each nRow As DataRow In TekDT.Rows
                        NewRow1 = TekDS.Tables(0).NewRow
                        NewRow1("Folder") = Distinat
                        NewRow1("Nomer") = nRow("Nomer")
                        NewRow1("Tip") = nRow("Tip")
                        NewRow1("Naim") = nRow("Naim")
                        NewRow1("Nomm") = nRow("Nomm")
                        NewRow1("Vid") = nRow("Vid")
                        NewRow1("S1") = nRow("S1")
                        NewRow1("S2") = nRow("S2")
                        NewRow1("Ext") = iNewShifr
                        NewRow1("R") = nRow("R")
                        NewRow1("G") = nRow("G")
                        TekDS.Tables(0).Rows.Add(NewRow1)
                    Next

                    ' The index is saved before the estimate files are copied, so an exception
                    ' during those copies leaves the new rows already written.
                    TekDS.AcceptChanges()
                    WriteXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    mdsSm = New DataSet()
                    ' Object files are read with the object schema before their title is renamed.
                    mdsSm.ReadXmlSchema(sPath & "\dsOsm.xsd")
                    ReadXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".O")
                    mdsSm.Tables(0).Rows(0).Item("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    mdsSm.AcceptChanges()
                    WriteXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".O")

                    ' The object node is added under the first top-level node with the folder's
                    ' name.
                    For Each nNode As TreeNode In TreeDB.Nodes
                        If nNode.Text = Distinat Then
                            NewNode.Text = "(копия) " & sVal & iNewShifr.ToString
                            NewNode.Tag = "O" & iNewShifr.ToString
                            NewNode.ImageIndex = 1
                            NewNode.SelectedImageIndex = 9
                            nNode.Nodes.Add(NewNode)
                            Exit For
                        End If
                    Next

                    ' Each child estimate file "est.oldObject" is copied to "est.newObject":
                    ' estimate 2 of object 5 pasted as object 8 goes from "2.5" to "2.8". Clone
                    ' copies the child node with its subtree.
                    For Each myNode As TreeNode In CloneNode.Nodes
                        System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & Mid(myNode.Tag, 2) & "." & Mid(CloneNode.Tag, 2), smPath & "\" & Distinat & "\" & Mid(myNode.Tag, 2) & "." & iNewShifr.ToString)
                        NewNode.Nodes.Add(myNode.Clone)
                    Next

                Catch ex As Exception
                    ' CloneNode is cleared and the files copied so far remain.
                    CloneNode = Nothing
                    MessageBox.Show("Узел перемещен - вставка невозможна!", "Ошибка вставки", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            ElseIf Mid(CloneNode.Tag, 1, 1) = "S" Then
                Try
                    ReadXmlFile(TekDS, smPath & "\" & CloneFolder & "\info.x")

                    View = New DataView(TekDS.Tables(0))
                    iNewShifr = Mid(CloneNode.Tag, 2)
                    Dim sVal As String
                    Dim nNom As String
                    Dim nNomIn As Short
                    Dim cV As Short
                    Dim cG As Short
                    Dim sRes As String
                    Dim i As Short

                    iShifr = iNewShifr

                    ' Tip=5 marks the construction row itself.
                    View.RowFilter = "Tip=5 and Nomer=" & iShifr
                    sVal = View(0)("Naim")
                    nNom = View(0)("Nomm")
                    cV = View(0)("R")
                    cG = View(0)("G")

                    ' The construction's direct estimates are the Tip=4 rows whose Ext is the
                    ' construction number.
                    View.RowFilter = "Tip=4 and Ext=" & iShifr

                    For i = 0 To View.Count - 1
                        NewRow = TekDT.NewRow
                        NewRow("Nomer") = View.Item(i).Item("Nomer")
                        NewRow("Ext") = View.Item(i).Item("Ext")
                        NewRow("Tip") = View.Item(i).Item("Tip")
                        NewRow("Naim") = View.Item(i).Item("Naim")
                        NewRow("Nomm") = View.Item(i).Item("Nomm")
                        NewRow("Vid") = View.Item(i).Item("Vid")
                        NewRow("S1") = View.Item(i).Item("S1")
                        NewRow("S2") = View.Item(i).Item("S2")
                        NewRow("R") = View.Item(i).Item("R")
                        NewRow("G") = View.Item(i).Item("G")
                        TekDT.Rows.Add(NewRow)
                    Next

                    ' Construction files use the ".St" extension, so the free number is found
                    ' among those files only.
                    Do While System.IO.File.Exists(smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".St") = True
                        iNewShifr = iNewShifr + 1
                    Loop

                    System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & iShifr.ToString & ".St", smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".St")

                    TekDS.Clear()
                    ReadXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")
                    NewRow = TekDS.Tables(0).NewRow
                    NewRow("Folder") = Distinat
                    NewRow("Nomer") = iNewShifr
                    NewRow("Ext") = 0
                    ' Tip 5 row for the new construction, with Vid, S1 and S2 set to zero.
                    NewRow("Tip") = 5
                    NewRow("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    NewRow("Nomm") = nNom
                    NewRow("Vid") = 0
                    NewRow("S1") = 0
                    NewRow("S2") = 0
                    NewRow("R") = cV
                    NewRow("G") = cG
                    TekDS.Tables(0).Rows.Add(NewRow)

                    mdsSm = New DataSet()
                    ' The copied construction file is read with its own schema before the title is
                    ' changed.
                    mdsSm.ReadXmlSchema(sPath & "\dsStr.xsd")
                    ReadXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".St")
                    mdsSm.Tables(0).Rows(0).Item("Naim") = "(копия) " & sVal & iNewShifr.ToString
                    mdsSm.AcceptChanges()
                    WriteXmlFile(mdsSm, smPath & "\" & Distinat & "\" & iNewShifr.ToString & ".St")

                    ' The new construction node goes under the first top-level node named as the
                    ' folder.
                    For Each nNode As TreeNode In TreeDB.Nodes
                        If nNode.Text = Distinat Then
                            NewNode.Text = "(копия) " & sVal & iNewShifr.ToString
                            NewNode.Tag = "S" & iNewShifr.ToString
                            NewNode.ImageIndex = 11
                            NewNode.SelectedImageIndex = 12
                            nNode.Nodes.Add(NewNode)
                            Exit For
                        End If
                    Next

                    ' Direct estimate rows keep their numbers and point at the new construction
                    ' through Ext.
                    For Each nRow As DataRow In TekDT.Rows
                        NewRow1 = TekDS.Tables(0).NewRow
                        NewRow1("Folder") = Distinat
                        NewRow1("Nomer") = nRow("Nomer")
                        NewRow1("Ext") = iNewShifr
                        NewRow1("Tip") = nRow("Tip")
                        NewRow1("Naim") = nRow("Naim")
                        NewRow1("Nomm") = nRow("Nomm")
                        NewRow1("Vid") = nRow("Vid")
                        NewRow1("S1") = nRow("S1")
                        NewRow1("S2") = nRow("S2")
                        NewRow1("R") = nRow("R")
                        NewRow1("G") = nRow("G")
                        TekDS.Tables(0).Rows.Add(NewRow1)
                    Next

                    ' The first write covers the construction and its direct estimates; its
                    ' objects are added in a second pass below.
                    TekDS.AcceptChanges()
                    WriteXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    ' TekDT is emptied so it can hold the object and estimate rows of the second
                    ' pass.
                    TekDT.Clear()

                    ' Only estimate children are handled here; their files "n.L<old>" become
                    ' "n.L<new>". Objects are copied in the loop below.
                    For Each myNode As TreeNode In CloneNode.Nodes
                        If Mid(myNode.Tag, 1, 1) = "L" And Mid(myNode.Parent.Tag, 1, 1) = "S" Then
                            System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & Mid(myNode.Tag, 2) & ".L" & Mid(CloneNode.Tag, 2), smPath & "\" & Distinat & "\" & Mid(myNode.Tag, 2) & ".L" & iNewShifr.ToString)
                            NewNode.Nodes.Add(myNode.Clone)
                        End If
                    Next


                    ' The source index is reread because TekDS now holds the destination rows.
                    TekDS.Clear()
                    ReadXmlFile(TekDS, smPath & "\" & CloneFolder & "\info.x")

                    View = New DataView(TekDS.Tables(0))
                    ' The construction's objects are the Tip=3 rows whose Ext is the construction
                    ' number.
                    View.RowFilter = "Tip=3 and Ext=" & iShifr
                    For i = 0 To View.Count - 1
                        nNomIn = View.Item(i).Item("Nomer")
                        ' nNomSrc keeps the source object number, because nNomIn is advanced by the
                        ' free-number search.
                        nNomSrc = nNomIn
                        ' Each object gets its own free number, and the search also sees files
                        ' copied in earlier passes. With 1.O and 2.O3 already in the destination,
                        ' source object 1 becomes 3, and a second object 2 then skips 3 and
                        ' becomes 4.
                        sRes = Dir(smPath & "\" & Distinat & "\" & nNomIn.ToString & ".O*", FileAttribute.Normal)
                        Do Until sRes = ""
                            nNomIn = nNomIn + 1
                            sRes = Dir(smPath & "\" & Distinat & "\" & nNomIn.ToString & ".O*", FileAttribute.Normal)
                        Loop

                        ' The file "srcObject.O<oldConstruction>" becomes
                        ' "newObject.O<newConstruction>".
                        System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & nNomSrc.ToString & ".O" & iShifr.ToString, smPath & "\" & Distinat & "\" & nNomIn.ToString & ".O" & iNewShifr.ToString)

                        ' In TekDT, Nomer keeps the source object number and Ext holds the new
                        ' one; this pairing links each object to its estimates and tree node
                        ' below.
                        NewRow = TekDT.NewRow
                        NewRow("Nomer") = View.Item(i).Item("Nomer")
                        NewRow("Ext") = nNomIn
                        NewRow("Tip") = View.Item(i).Item("Tip")
                        NewRow("Naim") = View.Item(i).Item("Naim")
                        NewRow("Nomm") = View.Item(i).Item("Nomm")
                        NewRow("Vid") = View.Item(i).Item("Vid")
                        NewRow("S1") = View.Item(i).Item("S1")
                        NewRow("S2") = View.Item(i).Item("S2")
                        NewRow("R") = View.Item(i).Item("R")
                        NewRow("G") = View.Item(i).Item("G")
                        TekDT.Rows.Add(NewRow)

                    Next

                    ' Second pass: for each object row collected above, its estimates are read
                    ' from the source index and given the object's new number as Ext.
                    Dim lView As New DataView(TekDT)
                    lView.RowFilter = "Tip=3"
                    For cnt = 0 To lView.Count - 1
                        ' View still filters the source rows here, because TekDS is not cleared
                        ' until after this loop.
                        View.RowFilter = "Tip=2 and Ext=" & lView.Item(cnt).Item("Nomer")
                        For i = 0 To View.Count - 1
                            NewRow = TekDT.NewRow
                            NewRow("Nomer") = View.Item(i).Item("Nomer")
                            NewRow("Ext") = lView.Item(cnt).Item("Ext")
                            NewRow("Tip") = View.Item(i).Item("Tip")
                            NewRow("Naim") = View.Item(i).Item("Naim")
                            NewRow("Nomm") = View.Item(i).Item("Nomm")
                            NewRow("Vid") = View.Item(i).Item("Vid")
                            NewRow("S1") = View.Item(i).Item("S1")
                            NewRow("S2") = View.Item(i).Item("S2")
                            NewRow("R") = View.Item(i).Item("R")
                            NewRow("G") = View.Item(i).Item("G")
                            TekDT.Rows.Add(NewRow)
                        Next
                    Next

                    ' Only now is TekDS switched to the destination index, after every source row
                    ' it needed has been read.
                    TekDS.Clear()
                    ReadXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                    For Each nRow As DataRow In TekDT.Rows
                        NewRow1 = TekDS.Tables(0).NewRow
                        NewRow1("Folder") = Distinat
                        ' For object rows the pairing is unfolded: the new number becomes Nomer
                        ' and Ext points at the new construction.
                        If nRow("Tip") = 3 Then
                            NewRow1("Nomer") = nRow("Ext")
                            NewRow1("Ext") = iNewShifr
                            For Each myNode As TreeNode In CloneNode.Nodes
                                ' The tree child is found by the source object number, which TekDT
                                ' still keeps in Nomer.
                                If Mid(myNode.Tag, 1, 1) = "O" And Mid(myNode.Tag, 2) = nRow("Nomer") Then
                                    NewNode1 = New TreeNode
                                    NewNode1.Text = nRow("Naim").ToString
                                    NewNode1.Tag = "O" & nRow("Ext").ToString
                                    ' Objects inside a construction use a different closed icon
                                    ' from folder-level objects.
                                    NewNode1.ImageIndex = 14
                                    NewNode1.SelectedImageIndex = 9
                                    For Each nNode As TreeNode In myNode.Nodes
                                        ' Estimate files are renamed from the source object number
                                        ' to the new one, as in the object branch.
                                        System.IO.File.Copy(smPath & "\" & CloneFolder & "\" & Mid(nNode.Tag, 2) & "." & Mid(myNode.Tag, 2), smPath & "\" & Distinat & "\" & Mid(nNode.Tag, 2) & "." & nRow("Ext").ToString)
                                        NewNode1.Nodes.Add(nNode.Clone)
                                    Next
                                    NewNode.Nodes.Add(NewNode1)
                                End If
                            Next
                        Else
                            ' Estimate rows already carry the new object number in Ext, so they
                            ' are copied without change.
                            NewRow1("Nomer") = nRow("Nomer")
                            NewRow1("Ext") = nRow("Ext")
                        End If

                        NewRow1("Tip") = nRow("Tip")
                        NewRow1("Naim") = nRow("Naim")
                        NewRow1("Nomm") = nRow("Nomm")
                        NewRow1("Vid") = nRow("Vid")
                        NewRow1("S1") = nRow("S1")
                        NewRow1("S2") = nRow("S2")
                        NewRow1("R") = nRow("R")
                        NewRow1("G") = nRow("G")
                        TekDS.Tables(0).Rows.Add(NewRow1)
                    Next

                    ' The second write adds the objects and their estimates to the index already
                    ' holding the construction.
                    TekDS.AcceptChanges()
                    WriteXmlFile(TekDS, smPath & "\" & Distinat & "\info.x")

                Catch ex As Exception
                    ' CloneNode is cleared and files or index rows written before the exception
                    ' stay.
                    CloneNode = Nothing
                    MessageBox.Show("Узел перемещен - вставка невозможна!", "Ошибка вставки", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End If

    End Sub

End Class
