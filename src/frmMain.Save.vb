' Saves an estimate, its local estimates and the folder index file info.x, then rebuilds that
' folder's branch of TreeDB. SaveOsm compares the index with the open estimate's grid and renames
' local estimate files as they are attached or detached. It then writes the estimate file and the
' index and refills the folder node. SaveLsm writes one local estimate and updates its index row.
' ZapGL copies edited header fields from the visible panel into row 0 of mdsSm, and the Kf
' handlers recompute the coefficient percentage and its two sums.
Option Explicit On 

Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " История в Osm "
    ''' <summary>
    ''' selnode is the estimate node, tagged "O" plus its number. Its parent is either the folder
    ''' node (tag starting with "P") or a group node, whose parent is then the folder. The folder
    ''' node's text names the subdirectory of smPath holding the files.
    ''' </summary>
    Private Sub SaveOsm(ByVal selnode As TreeNode)
        Dim mdsfol As New DataSet
        Dim dvView1, dvView2, dvView3 As DataView
        Dim TreeN As TreeNode
        Dim i, j, y As Integer
        Dim node1 As TreeNode
        Dim nom2 As Short
        ' selnode must have a parent, since its tag is read before anything else.
        Dim parentTag As String = CStr(selnode.Parent.Tag)
        Dim nameNode As String

        If (Mid(parentTag, 1, 1) = "P") Then
            nameNode = selnode.Parent.Text
        Else
            nameNode = selnode.Parent.Parent.Text
        End If
        mdsSm.AcceptChanges()
        DgSmeta.Focus()
        ' The table layout is loaded from dsFol.xsd before the index data is read into it.
        mdsfol.ReadXmlSchema(sPath & "\dsFol.xsd")

        ReadXmlFile(mdsfol, smPath & "\" & nameNode & "\info.x")

        'переименовываем смету в TreeView
        selnode.Text = TNaimSm.Text

        dvView1 = New DataView(mdsfol.Tables(0))
        dvView3 = CType(DgSmeta.DataSource, DataView)
        dvView3.Sort = ""

        ' Mid(Tag, 2) drops the letter, so tag "O7" gives 7. This picks the index rows of local
        ' estimates currently stored under estimate 7 (Tip=2, Ext=7).
        dvView1.RowFilter = "Tip=2 and Ext=" & Mid(CStr(selnode.Tag), 2)
' A changed row no longer matches the Tip=2 filter and drops out of dvView1, shifting later
' positions. The scan therefore restarts from the top after each change.
m1:
        For y = 0 To dvView1.Count - 1
            dvView3.RowFilter = "Tip=2 and Nomer=" & dvView1(y)("Nomer")
            ' No Tip=2 row with this number remains in the grid, so the local estimate was
            ' detached and its file goes back to the loose ".0" form.
            If dvView3.Count = 0 Then
                Dim nomNode As Short = CShort(dvView1(y)("Nomer"))
                nom2 = nomNode

                Try
                    ' Finds the first free loose number at or above the old one. For example, old
                    ' number 3 with 3.0 and 4.0 present gives 5.
                    Do While (File.Exists(smPath & "\" & nameNode & "\" & nom2.ToString & ".0"))
                        nom2 += 1S
                    Loop

                    File.Move(smPath & "\" & nameNode & "\" & nomNode.ToString & "." & Mid(CStr(selnode.Tag), 2), smPath & "\" & nameNode & "\" & nom2.ToString & ".0")
                Catch ex As Exception
                    ' On failure the panel is closed and the toolbar and tree menu return to
                    ' browsing mode. The method exits before either the estimate or info.x is
                    ' written.
                    MessageBox.Show("Сохранение объекта невозможно." & vbLf & _
                        "Необходимо восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    TShifr.DataBindings.Clear()
                    TNaimSm.DataBindings.Clear()
                    TNomerSm.DataBindings.Clear()
                    Tab.Visible = True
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
                    TreeDB.ContextMenuStrip = ContTreeDB
                    PanSm.Visible = False
                    Exit Sub
                End Try
                ' The index row now describes a loose local estimate under its new number,
                ' matching the moved file.
                dvView1(y).BeginEdit()
                dvView1(y)("Nomer") = nom2
                dvView1(y)("Ext") = 0
                dvView1(y)("Tip") = 0
                dvView1(y).EndEdit()
                GoTo m1
            End If
        Next

        ' Grid rows with Tip=0 are loose local estimates newly attached to this estimate. Each
        ' pass turns the first one into Tip=2, which removes it from this view, so dvView3(0)
        ' moves on to the next one.
        dvView3.RowFilter = "Tip=0"
        Do While dvView3.Count > 0
            dvView1.RowFilter = "Tip=0 and Nomer=" & dvView3(0)("Nomer")
            If dvView1.Count > 0 Then
                Dim nomNode As Short = CShort(dvView1(0)("Nomer"))
                nom2 = nomNode

                Try
                    ' Same free-number search, but among files carrying this estimate's number as
                    ' extension.
                    Do While (File.Exists(smPath & "\" & nameNode & "\" & nom2.ToString & "." & Mid(CStr(selnode.Tag), 2)))
                        nom2 += 1S
                    Loop
                    File.Move(smPath & "\" & nameNode & "\" & nomNode.ToString & ".0", smPath & "\" & nameNode & "\" & nom2.ToString & "." & Mid(CStr(selnode.Tag), 2))
                Catch ex As Exception
                    MessageBox.Show("Сохранение объекта невозможно." & vbLf & _
                        "Необходимо восстановление данных!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    PanSm.Visible = False
                    Exit Sub
                End Try
                ' The index row and the grid row get the same new number and Tip=2, so both show
                ' the local estimate as attached to this estimate.
                dvView1(0).BeginEdit()
                dvView1(0)("Nomer") = nom2
                dvView1(0)("Tip") = 2
                dvView1(0)("Ext") = Mid(CStr(selnode.Tag), 2)
                dvView1(0).EndEdit()
                dvView3(0).BeginEdit()
                dvView3(0)("Nomer") = nom2
                dvView3(0)("Tip") = 2
                dvView3(0).EndEdit()
            End If
        Loop
        ' Clearing the filter and sorting by "nom" restores the grid's normal order after the
        ' reconciling passes.
        dvView3.RowFilter = ""
        dvView3.Sort = "nom"

        ' Val reads the number from the fifth character of nGur onward and gives 0 when none is
        ' there. The result goes into both the index row and the estimate's own row 0.
        Dim nGur0 As Short = CShort(Val(Mid(nGur, 5)))

        ' The estimate's own index row is Tip=1 directly under a folder and Tip=3 inside a group.
        If Mid(parentTag, 1, 1) = "P" Then
            dvView1.RowFilter = "Tip=1 and Nomer=" & Mid(CStr(selnode.Tag), 2)
        Else
            dvView1.RowFilter = "Tip=3 and Nomer=" & Mid(CStr(selnode.Tag), 2)
        End If
        dvView1(0).BeginEdit()
        dvView1(0)("Naim") = TNaimSm.Text
        dvView1(0)("Nomm") = TNomerSm.Text
        dvView1(0)("R") = nGur0
        dvView1(0).EndEdit()
        mdsSm.Tables(0).Rows(0).BeginEdit()
        mdsSm.Tables(0).Rows(0)("R") = nGur0
        mdsSm.Tables(0).Rows(0).EndEdit()

        mdsSm.AcceptChanges()

        'сохраняем файл сметы
        If Mid(parentTag, 1, 1) = "P" Then
            ' Estimate 7 is saved as 7.O in a folder, and as 7.O3 inside group S3.
            WriteXmlFile(mdsSm, smPath & "\" & nameNode & "\" & Mid(CStr(selnode.Tag), 2) & ".O")
        Else
            WriteXmlFile(mdsSm, smPath & "\" & nameNode & "\" & Mid(CStr(selnode.Tag), 2) & ".O" & Mid(parentTag, 2))
        End If
        mdsfol.AcceptChanges()
        WriteXmlFile(mdsfol, smPath & "\" & nameNode & "\info.x")
        ' obnTree is True only while the folder branch is being cleared and rebuilt below.
        obnTree = True

        'перечитывание в TreeView
        Dim isExp As Boolean = TreeDB.SelectedNode.IsExpanded
        ' TreeN is the folder node, found by the same parent/grandparent rule used for nameNode.
        ' Its whole branch is cleared and rebuilt from the updated index.
        If Mid(parentTag, 1, 1) <> "P" Then
            TreeN = TreeDB.SelectedNode.Parent.Parent
            TreeDB.SelectedNode.Parent.Parent.Nodes.Clear()
        Else
            TreeN = TreeDB.SelectedNode.Parent

            TreeDB.SelectedNode.Parent.Nodes.Clear()
        End If

        dvView2 = New DataView(mdsfol.Tables(0))
        dvView3 = New DataView(mdsfol.Tables(0))

        ' Tip=2 rows are left out here because they are added under their estimates. Tip 3 and 4
        ' rows match none of the branches below and are added only under their group.
        dvView1.RowFilter = "tip<>2"
        dvView1.Sort = "Tip,Nomer"

        For i = 0 To dvView1.Count - 1
            If dvView1(i)("Tip") = "0" Then
                node1 = New TreeNode(CStr(dvView1(i)("Naim")))
                node1.ImageIndex = 2
                node1.SelectedImageIndex = 5
                node1.Tag = "L" & dvView1(i)("Nomer").ToString
                TreeN.Nodes.Add(node1)
            ElseIf dvView1(i)("Tip") = "1" Then
                node1 = New TreeNode(CStr(dvView1(i)("Naim")))
                node1.ImageIndex = 1
                node1.SelectedImageIndex = 9
                node1.Tag = "O" & dvView1(i)("Nomer").ToString
                TreeN.Nodes.Add(node1)
                If Mid(parentTag, 1, 1) = "P" Then
                    ' Reselects the rebuilt node whose tag equals the saved estimate's tag, since
                    ' the old nodes were removed by Clear.
                    If selnode.Tag = node1.Tag Then
                        TreeDB.SelectedNode = node1
                    End If
                End If

                dvView2.RowFilter = "Tip=2 and Ext=" & dvView1(i)("Nomer")
                dvView2.Sort = "Nomer"
                For j = 0 To dvView2.Count - 1
                    Dim node2 As New TreeNode(CStr(dvView2(j)("Naim")))
                    node2.ImageIndex = 3
                    node2.SelectedImageIndex = 10
                    node2.Tag = "L" & dvView2(j)("Nomer").ToString
                    node1.Nodes.Add(node2)
                Next
            ElseIf dvView1(i)("Tip") = "5" Then
                node1 = New TreeNode(CStr(dvView1(i)("Naim")))
                node1.ImageIndex = 11
                node1.SelectedImageIndex = 12
                node1.Tag = "S" & dvView1(i)("Nomer").ToString
                TreeN.Nodes.Add(node1)

                dvView2.RowFilter = "Tip=4 and Ext=" & dvView1(i)("Nomer")
                dvView2.Sort = "Nomer"

                For j = 0 To dvView2.Count - 1
                    Dim node2 As New TreeNode(CStr(dvView2(j)("Naim")))
                    node2.ImageIndex = 13
                    node2.SelectedImageIndex = 5
                    node2.Tag = "L" & dvView2(j)("Nomer").ToString
                    node1.Nodes.Add(node2)
                Next

                dvView2.RowFilter = "Tip=3 and Ext=" & dvView1(i)("Nomer")
                dvView2.Sort = "Nomer"
                For j = 0 To dvView2.Count - 1
                    Dim node2 As New TreeNode(CStr(dvView2(j)("Naim")))
                    node2.ImageIndex = 14
                    node2.SelectedImageIndex = 9
                    node2.Tag = "O" & dvView2(j)("Nomer").ToString
                    node1.Nodes.Add(node2)
                    If Mid(parentTag, 1, 1) <> "P" Then
                        If selnode.Tag = node2.Tag Then
                            TreeDB.SelectedNode = node2
                        End If
                    End If

                    dvView3.RowFilter = "Tip=2 and Ext=" & dvView2(j)("Nomer")
                    dvView3.Sort = "Nomer"
                    For y = 0 To dvView3.Count - 1
                        Dim node3 As New TreeNode(CStr(dvView3(y)("Naim")))
                        node3.ImageIndex = 3
                        node3.SelectedImageIndex = 10
                        node3.Tag = "L" & dvView3(y)("Nomer").ToString
                        node2.Nodes.Add(node3)
                    Next
                Next
            End If
        Next
        ' Restores the expanded state recorded before the rebuild.
        If isExp Then
            TreeDB.SelectedNode.Expand()
        End If
        obnTree = False
    End Sub
    ''' <summary>
    ''' Discards the estimate data held in mdsSm. Any reg other than 1 also re-enables the local
    ''' estimate list and its buttons if they were disabled.
    ''' </summary>
    Private Sub NotSaveSm(ByVal reg As Byte)
        ' отмена изменений новой сметы
        mdsSm.Clear()
        If reg <> 1 Then
            If dgvLsm.Enabled = False Then
                dgvLsm.Enabled = True
                BtnDel.Enabled = True
                BtnNew.Enabled = True
                BtnFiltr.Enabled = True
            End If
        End If
    End Sub
#End Region

#Region " Сохраняем Лс "
    ''' <summary>
    ''' selnode is a local estimate node tagged "L" plus its number. The data in mdsSm is written
    ''' first, and then its row in info.x is updated with the panel's name, number, type and both
    ''' sums.
    ''' </summary>
    Private Sub SaveLsm(ByVal selnode As TreeNode)
        Dim vidLsm As Byte = CType(Vid.SelectedValue, Byte)
        Dim mdsFolLsm As New DataSet
        Dim dvlsm As DataView
        Dim nameNode As String
        Dim extLsm As String

        mdsSm.AcceptChanges()

        If dgvLsm.Enabled = False Then
            dgvLsm.Enabled = True
            BtnDel.Enabled = True
            BtnNew.Enabled = True
            BtnFiltr.Enabled = True
        End If

        dgvLsm.Focus()

        'сохраняем смету
        If Mid(CStr(selnode.Parent.Tag), 1, 1) = "P" Then
            nameNode = selnode.Parent.Text
            extLsm = ".0"
        ElseIf Mid(CStr(selnode.Parent.Tag), 1, 1) = "S" Then
            nameNode = selnode.Parent.Parent.Text
            extLsm = ".L" & Mid(CStr(selnode.Parent.Tag), 2)
        ElseIf Mid(CStr(selnode.Parent.Tag), 1, 1) = "O" And Mid(CStr(selnode.Parent.Parent.Tag), 1, 1) = "P" Then
            nameNode = selnode.Parent.Parent.Text
            extLsm = "." & Mid(CStr(selnode.Parent.Tag), 2)
        Else
            nameNode = selnode.Parent.Parent.Parent.Text
            extLsm = "." & Mid(CStr(selnode.Parent.Tag), 2)
        End If
        ' For node L12, the file is 12.0 under a folder, 12.L3 under group S3, and 12.5 under
        ' estimate O5. When O5 itself sits in a group, the folder name comes from one level
        ' higher.
        WriteXmlFile(mdsSm, smPath & "\" & nameNode & "\" & Mid(CStr(selnode.Tag), 2) & extLsm)

        mdsFolLsm.ReadXmlSchema(sPath & "\dsFol.xsd")
        ReadXmlFile(mdsFolLsm, smPath & "\" & nameNode & "\info.x")

        'переименовываем смету в TreeView
        selnode.Text = TNaimLsm.Text

        dvlsm = New DataView(mdsFolLsm.Tables(0))
        ' The filter mirrors the file name: Tip=0 for loose files, Tip=4 with the group number, or
        ' Tip=2 with the estimate number.
        If extLsm = ".0" Then
            dvlsm.RowFilter = "Tip=0 and Nomer=" & Mid(CStr(selnode.Tag), 2)
        ElseIf Mid(extLsm, 1, 2) = ".L" Then
            dvlsm.RowFilter = "Tip=4 and Nomer=" & Mid(CStr(selnode.Tag), 2) & " and Ext=" & Mid(extLsm, 3)
        Else
            dvlsm.RowFilter = "Tip=2 and Nomer=" & Mid(CStr(selnode.Tag), 2) & " and Ext=" & Mid(extLsm, 2)
        End If
        ' Exactly one index row is expected to match; dvlsm(0) is edited without checking Count.
        dvlsm(0).BeginEdit()
        dvlsm(0)("Naim") = TNaimLsm.Text
        dvlsm(0)("Nomm") = TNomerLsm.Text
        dvlsm(0)("Vid") = vidLsm
        dvlsm(0)("S1") = sum1.Text
        dvlsm(0)("S2") = sum2.Text
        dvlsm(0).EndEdit()

        mdsFolLsm.AcceptChanges()
        WriteXmlFile(mdsFolLsm, smPath & "\" & nameNode & "\info.x")
    End Sub
#End Region

#Region " Обновление таблицы "
    ''' <summary>
    ''' Only the panel that is visible is handled. CanUndo serves as an "edited since last
    ''' ClearUndo" flag, so unchanged text is not written back to row 0.
    ''' </summary>
    Private Sub ZapGL()
        ' обновление таблицы

        If PanStr.Visible = True And (TNaimStr.CanUndo = True Or _
                TNomerStr.CanUndo = True Or _
                mdsSm.HasChanges = True) Then

            mdsSm.Tables(0).Rows(0).BeginEdit()

            mdsSm.Tables(0).Rows(0).Item("Naim") = TNaimStr.Text
            mdsSm.Tables(0).Rows(0).Item("Nomer") = TNomerStr.Text

            mdsSm.Tables(0).Rows(0).EndEdit()

            ' Clearing undo after copying means the next call writes these fields again only after
            ' a new edit.
            TNomerStr.ClearUndo()
            TNaimStr.ClearUndo()
        ElseIf PanSm.Visible = True Then
            If TNaimSm.CanUndo = True Or _
               TNomerSm.CanUndo = True Then

                mdsSm.Tables(0).Rows(0).BeginEdit()

                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaimSm.Text
                mdsSm.Tables(0).Rows(0).Item("Nomer") = TNomerSm.Text

                mdsSm.Tables(0).Rows(0).EndEdit()
                TNomerSm.ClearUndo()
                TNaimSm.ClearUndo()

            End If
            ' dvKf row 0 holds the chosen work-type coefficient. It is rewritten only when the
            ' selected key or its amounts differ from the stored ones.
            If Kf.SelectedValue IsNot Nothing Then ' IsNot: <> Nothing is False for the key 0 ("Отсутствует")
                If dvKf(0)("k") <> Kf.SelectedValue Or dvKf(0)("s1") <> SumKf1.Text Or dvKf(0)("s2") <> SumKf2.Text Then ' an amount changed by attach or free is saved too
                    dvKf(0).BeginEdit()
                    dvKf(0)("k") = Kf.SelectedValue
                    dvKf(0)("n") = Kf.Text
                    dvKf(0)("pr") = ProcKf.Text
                    dvKf(0)("s1") = SumKf1.Text
                    dvKf(0)("s2") = SumKf2.Text
                    dvKf(0).EndEdit()
                End If
            End If
        ElseIf PanLsm.Visible = True Then
            ' Vid.SelectedValue is compared with the stored "Vid" as well, so a changed type is
            ' saved even when neither text box was edited.
            If TNaimLsm.CanUndo = True Or TNomerLsm.CanUndo = True _
                       Or Vid.SelectedValue <> _
                            mdsSm.Tables(0).Rows(0)("Vid") Then

                mdsSm.Tables(0).Rows(0).BeginEdit()

                mdsSm.Tables(0).Rows(0).Item("Naim") = TNaimLsm.Text
                mdsSm.Tables(0).Rows(0).Item("Nomer") = TNomerLsm.Text
                mdsSm.Tables(0).Rows(0).Item("Vid") = Vid.SelectedValue
                mdsSm.Tables(0).Rows(0).EndEdit()

                TNomerLsm.ClearUndo()
                TNaimLsm.ClearUndo()

            End If

            ' The sums are compared as displayed text and rewritten whenever they differ from the
            ' stored values.
            If mdsSm.Tables(0).Rows(0).Item("S1") <> sum1.Text Or _
                    mdsSm.Tables(0).Rows(0).Item("S2") <> sum2.Text Then
                mdsSm.Tables(0).Rows(0).BeginEdit()
                mdsSm.Tables(0).Rows(0).Item("S1") = sum1.Text
                mdsSm.Tables(0).Rows(0).Item("S2") = sum2.Text
                mdsSm.Tables(0).Rows(0).EndEdit()
            End If

        End If
    End Sub
#End Region
    ''' <summary>
    ''' Computes the coefficient amounts from the percentage stored in SprKf for the coefficient
    ''' number, then calls OsmItog.
    ''' </summary>
    Private Sub Kf_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Kf.SelectedValueChanged
        ' изменение коэф. характер. работ
        Dim dvSprKf As DataView
        ' An empty ValueMember means the list is not yet bound, so there is no key to look up.
        If Kf.ValueMember = "" Then Exit Sub

        dvSprKf = New DataView(mdsSpr.Tables("SprKf"))
        ' While the list is hidden, the coefficient number comes from dvKf row 0 instead of the
        ' list selection.
        If Kf.Visible = True Then
            dvSprKf.RowFilter = "NomerKf=" & Kf.SelectedValue
        Else
            dvSprKf.RowFilter = "NomerKf=" & Me.dvKf(0)("k")
        End If

        If dvSprKf.Count > 0 Then
            ' A coefficient number missing from SprKf gives a percentage of 0, so both sums become
            ' 0.
            ProcKf.Text = CStr(Val(dvSprKf(0)("KfPr")))
        Else
            ProcKf.Text = "0"
        End If
        ' For example, _Smr1 = 1234 and percentage 5 gives 61.7, rounded to 62. Math.Round with 0
        ' digits rounds halves to even, so 2.5 gives 2.
        SumKf1.Text = CStr(Math.Round(CLng(_Smr1.Text) * CDbl(ProcKf.Text) / 100, 0))
        SumKf2.Text = CStr(Math.Round(CLng(_Smr2.Text) * CDbl(ProcKf.Text) / 100, 0))
        OsmItog()
    End Sub

    Private Sub Kf_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Kf.KeyPress
        ' Mono's text box drops the chosen item on every key press, Enter too (SelectedValue Nothing); .NET keeps it on Enter
        e.Handled = e.KeyChar = vbCr
    End Sub
End Class
