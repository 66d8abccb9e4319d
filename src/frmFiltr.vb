''' <summary>
''' Lets the user browse a three-level tree of codes read from Mbook_Et, list matching rows from
''' analogi_svod in DgvS, tick some of them and append the ticked rows, with generated headings, to
''' the data behind frmM.dgvLsm. On load, the starting code in stroka picks tip and k1..k3, builds
''' the matching section in full and selects the matching node; other sections get a "*" placeholder
''' that CreateTree fills on first contact. Each selection runs TreeIzm, which rebuilds the query
''' from the node tags and refills dtF in place, so the grid bound through dvS updates without
''' rebinding. Ticks spread between a kod3 = 0 row and its kod3 &lt;&gt; 0 rows in
''' DgvS_CellValueChanged, and BtnIns_Click reads them. The fields k1, k2, k3, tip and kl are shared
''' across handlers, and oda is reused with only its command text replaced.
''' </summary>
Public Class frmFiltr
    ''' <summary>
    ''' Grid rows for the current tree node; TreeIzm clears and refills this same table, and dvS
    ''' wraps it, so the grid keeps one binding for the form's lifetime.
    ''' </summary>
    Dim dtF As New DataTable("filtr")
    ''' <summary>
    ''' k1, k2 and k3 hold the kod1/kod2/kod3 of the current position, tip the kod0 used against
    ''' Mbook_Et and kod0Et, and kl set to 9999 makes the next subsection query in TreeIzm cover the
    ''' whole chapter.
    ''' </summary>
    Dim k1, k2, k3, tip, kl As Int32
    Dim strSQL As String
    Dim oda As OleDb.OleDbDataAdapter
    Dim dvS As DataView
    ''' <summary>
    ''' nNode, n1Node and n2Node are scratch variables reused by Load and CreateTree; selnode keeps
    ''' the subsection node that Load selects when it finishes.
    ''' </summary>
    Dim nNode, n1Node, n2Node, selnode As TreeNode
    ''' <summary>
    ''' Each tree level has its own view over its own copy of dTip, so the nested loops can change
    ''' an inner RowFilter without moving the rows under the outer loop.
    ''' </summary>
    Dim dv, dv1, dv2 As DataView
    Dim dTip As New DataTable 
    Dim dTip1 As New DataTable 
    Dim dTip2 As New DataTable 

    ''' <summary>
    ''' The panel's state follows Checked before the toggle: an unchecked button shows the panel and
    ''' then becomes checked, and the next click hides it again.
    ''' </summary>
    Private Sub BtnS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnS.Click
        If BtnS.Checked = False Then
            SplitContainer1.Panel1Collapsed = False
        Else
            SplitContainer1.Panel1Collapsed = True
        End If
        BtnS.Checked = Not (BtnS.Checked)
    End Sub

    Private Sub frmFiltr_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmA = Nothing
    End Sub

    Private Sub frmFiltr_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Dispose(True)
    End Sub

    ''' <summary>
    ''' stroka carries the starting code in the sh format built by TreeIzm; "000.000" means no
    ''' start, which leaves tip = 1 and k1 = k2 = k3 = 1.
    ''' </summary>
    Private Sub frmFiltr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dR As DataGridViewRow

        Dim dtT As New DataTable

        SplitContainer1.Panel1Collapsed = True

        oda = New OleDb.OleDbDataAdapter(strSQL, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & modPublicVar.mbPath)

        tip = 1
        kl = 0
        k1 = 1
        k2 = 1
        k3 = 1
        Dim i, j, k As Int32

        Dim str0 As String = stroka
        ' Example: stroka "1.012030405" gives kod0 = 12 from characters 3 to 5, then "030405"
        ' gives k1 = 3, k2 = 4 and k3 = 5; str0 keeps the full string because stroka is cut here.
        If stroka <> "000.000" Then
            i = Mid(stroka, 3, 3)
            strSQL = "Select kod0Et From analogi Where kod0=" & i
            oda = New OleDb.OleDbDataAdapter(strSQL, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & modPublicVar.mbPath)
            Try
                oda.Fill(dtT)
            Catch
            End Try
            ' If the lookup fails or returns no row, tip stays 1.
            If dtT.Rows.Count > 0 Then tip = dtT.Rows(0).Item("kod0Et")

            stroka = Mid(stroka, 6)
            k1 = Mid(stroka, 1, 2)
            k2 = Mid(stroka, 3, 2)
            k3 = Mid(stroka, 5, 2)
        End If

        ' A failure here shows the error and leaves Load early, so neither the tree nor the grid
        ' is set up.
        strSQL = "Select kod1,kod2,kod3,o_name From Mbook_Et Where kod0=" & tip
        oda = New OleDb.OleDbDataAdapter(strSQL, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & modPublicVar.mbPath)
        Try
            oda.Fill(dTip)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        dTip1 = dTip.Copy
        dTip2 = dTip.Copy
        dv = New DataView(dTip)
        dv1 = New DataView(dTip1)
        dv2 = New DataView(dTip2)
        'Дерево
        dv.RowFilter = "kod1<>0 and kod2=0 and kod3=0"
        dv.Sort = "kod1"
        'Разделы
        For i = 0 To dv.Count - 1
            nNode = New TreeNode
            nNode.Text = dv.Item(i).Item("o_name")
            nNode.Tag = "L" & dv.Item(i).Item("kod1")
            nNode.ImageIndex = 0
            nNode.SelectedImageIndex = 1
            If dv.Item(i).Item("kod1") = k1 Then
                dv1.RowFilter = "kod3=0 and kod2<>0 and kod1=" & k1
                dv1.Sort = "kod2"
                'Главы
                For j = 0 To dv1.Count - 1
                    n1Node = New TreeNode
                    n1Node.Text = dv1.Item(j).Item("o_name")
                    n1Node.Tag = "R" & dv1.Item(j).Item("kod2")
                    n1Node.ImageIndex = 2
                    n1Node.SelectedImageIndex = 3
                    dv2.RowFilter = "kod3<>0 and kod1=" & dv.Item(i).Item("kod1") & " and kod2=" & dv1.Item(j).Item("kod2")
                    dv2.Sort = "kod3"

                    ' A chapter with no kod3 <> 0 rows gets one leaf named after the chapter and
                    ' tagged "p1". When this leaf matches the start code, kl becomes 9999, so
                    ' TreeIzm queries the whole chapter instead of kod3 = 1.
                    If dv2.Count = 0 Then
                        n2Node = New TreeNode
                        n2Node.Text = dv1.Item(j).Item("o_name")
                        n2Node.Tag = "p1"
                        n2Node.ImageIndex = 4
                        n2Node.SelectedImageIndex = 5
                        n1Node.Nodes.Add(n2Node)
                        ' Tags are a letter plus a number, so Mid(tag, 2) gives the code: "R4"
                        ' yields 4 and is compared with k2. The node matches only if all three
                        ' levels equal k1, k2 and k3.
                        If CDbl(Mid(n2Node.Tag, 2)) = k3 And CDbl(Mid(n1Node.Tag, 2)) = k2 And CDbl(Mid(nNode.Tag, 2)) = k1 Then
                            selnode = n2Node
                            kl = 9999
                        End If
                        nNode.Nodes.Add(n1Node)
                    Else
                        'Подразделы
                        For k = 0 To dv2.Count - 1
                            n2Node = New TreeNode
                            n2Node.Text = dv2.Item(k).Item("o_name")
                            n2Node.Tag = "p" & dv2.Item(k).Item("kod3")
                            n2Node.ImageIndex = 4
                            n2Node.SelectedImageIndex = 5
                            n1Node.Nodes.Add(n2Node)
                            If CDbl(Mid(n2Node.Tag, 2)) = k3 And CDbl(Mid(n1Node.Tag, 2)) = k2 And CDbl(Mid(nNode.Tag, 2)) = k1 Then
                                selnode = n2Node
                            End If
                        Next
                        nNode.Nodes.Add(n1Node)
                    End If
                Next
                'Главы
            Else
                nNode.Nodes.Add("*")
            End If
            TreeS.Nodes.Add(nNode)
        Next
        'Дерево

        TreeS.SelectedNode = selnode
        ' Setting SelectedNode in the line above raises BeforeSelect and AfterSelect, so
        ' CreateTree and TreeIzm have already run for selnode and dtF holds its rows before the
        ' grid is bound.
        TreeS.SelectedNode.EnsureVisible()

        ' Only the columns defined on DgvS are shown; dtF's other fields, such as kod0 to kod3,
        ' stay reachable through the bound row but are not displayed.
        DgvS.AutoGenerateColumns = False
        ' Mono's check box cell shows and toggles only Boolean values (v is 0 or 1): a click sets v in
        ' DgvS_CellContentClick and DgvS_CellPainting draws the box.
        v.ReadOnly = True
        ' Sorting by the four codes puts each kod3 = 0 row ahead of its kod3 <> 0 rows inside a
        ' chapter.
        dvS = New DataView(dtF)
        dvS.Sort = "kod0,kod1,kod2,kod3"
        DgvS.DataSource = dvS

        ' Makes the row whose sh equals the original starting code the current row; if none
        ' matches, the current cell is left as it is.
        If str0 <> "000.000" Then
            For Each dR In DgvS.Rows
                If dR.Cells.Item("sh").Value = str0 Then
                    DgvS.CurrentCell = dR.Cells.Item("sh")
                    Exit For
                End If
            Next
        End If

        DgvS.ColumnHeadersDefaultCellStyle.Font = New Font( _
        DgvS.DefaultCellStyle.Font.Name, DgvS.DefaultCellStyle.Font.Size, FontStyle.Bold)
        DgvS.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DgvS.RowsDefaultCellStyle.SelectionBackColor = Color.DodgerBlue
        DgvS.RowsDefaultCellStyle.SelectionForeColor = Color.White
        DgvS.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)
        DgvS.Columns("o_name").DividerWidth = 3
        naim.HeaderCell.Style.BackColor = Color.Khaki

    End Sub

    ''' <summary>
    ''' Builds a section's chapters and subsections the first time the node is reached. It runs only
    ''' while the first child is the "*" placeholder, so later calls do nothing (nor on a section
    ''' with no chapter, which has no child).
    ''' </summary>
    Private Sub CreateTree(ByVal tNode As TreeNode)

        ' Only section nodes (tag "L") are expanded; chapter and subsection nodes pass through
        ' unchanged.
        If Mid(tNode.Tag, 1, 1) = "L" Then
            If Not tNode.FirstNode Is Nothing AndAlso tNode.FirstNode.Text = "*" Then
                tNode.Nodes.Clear()

                ' The section's kod1 comes from its tag, for example "L3" gives 3. The rows follow
                ' the same layout as in Load, but no node is marked for selection.
                dv1.RowFilter = "kod3=0 and kod2<>0 and kod1=" & Mid(tNode.Tag, 2)
                dv1.Sort = "kod2"
                'Главы
                For j = 0 To dv1.Count - 1
                    n1Node = New TreeNode
                    n1Node.Text = dv1.Item(j).Item("o_name")
                    n1Node.Tag = "R" & dv1.Item(j).Item("kod2")
                    n1Node.ImageIndex = 2
                    n1Node.SelectedImageIndex = 3
                    dv2.RowFilter = "kod3<>0 and kod1=" & Mid(tNode.Tag, 2) & " and kod2=" & dv1.Item(j).Item("kod2")
                    dv2.Sort = "kod3"

                    ' This follows the same rule as Load: a chapter without subsections gets one
                    ' "p1" leaf carrying the chapter name.
                    If dv2.Count = 0 Then
                        n2Node = New TreeNode
                        n2Node.Text = dv1.Item(j).Item("o_name")
                        n2Node.Tag = "p1"
                        n2Node.ImageIndex = 4
                        n2Node.SelectedImageIndex = 5
                        n1Node.Nodes.Add(n2Node)
                        tNode.Nodes.Add(n1Node)
                    Else
                        'Подразделы
                        For k = 0 To dv2.Count - 1
                            n2Node = New TreeNode
                            n2Node.Text = dv2.Item(k).Item("o_name")
                            n2Node.Tag = "p" & dv2.Item(k).Item("kod3")
                            n2Node.ImageIndex = 4
                            n2Node.SelectedImageIndex = 5
                            n1Node.Nodes.Add(n2Node)
                        Next
                        tNode.Nodes.Add(n1Node)
                    End If
                Next

            End If
        End If

    End Sub

    Private Sub TreeS_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeS.AfterSelect
        TreeIzm(TreeS.SelectedNode)
    End Sub

    Private Sub TreeS_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeS.DoubleClick
        CreateTree(TreeS.SelectedNode)
    End Sub

    ''' <summary>
    ''' The handler is also attached to BeforeCollapse and BeforeSelect, so a section is filled when
    ''' it is selected or toggled, before the tree acts on it.
    ''' </summary>
    Private Sub TreeS_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeS.BeforeCollapse, TreeS.BeforeExpand, TreeS.BeforeSelect
        CreateTree(e.Node)
    End Sub

    ''' <summary>
    ''' Turns the node's tag and its ancestors' tags into k1..k3 and a query on analogi_svod
    ''' left-joined to analogi, limited to kod0Et = tip. A section node lists its kod2 &lt;&gt; 0
    ''' rows, a chapter node lists its kod2 rows, and a subsection node lists the exact kod3. The
    ''' computed sh for kod0 12, kod1 3, kod2 4, kod3 0 is "1.012030400".
    ''' </summary>
    Private Sub TreeIzm(ByVal curNode As TreeNode)
        Dim irel As Boolean = False

        ' At most two passes: a subsection that loads no rows is retried once with kl = 9999,
        ' which queries its whole chapter; irel prevents a third pass. Any error ends the pass
        ' with its message.
        Do
            Try
                ' For a subsection, k1 comes from the grandparent's tag and k2 from the parent's
                ' tag; a tag that does not convert raises an error, which the Catch below reports.
                If Mid(curNode.Tag, 1, 1) = "p" Then
                    k1 = CShort(Mid(curNode.Parent.Parent.Tag, 2))
                    k2 = CShort(Mid(curNode.Parent.Tag, 2))
                    k3 = CShort(Mid(curNode.Tag, 2))
                    ' kl is reset before the query is run, so only one query drops the kod3
                    ' condition.
                    If kl = 9999 Then 'выбрали ссылкой на конкретный код параметра
                        kl = 0
                        strSQL = "Select aas.kod0,kod1,kod2,kod3,'1.' & format(aas.kod0,'000') & format(kod1,'00') & " & _
                                 "format(kod2,'00') & format(kod3,'00') as sh,0 as v,o_name,edizm,aas.objem,e_bVsego,e_Vsego," & _
                                 "prim as namer,naim From analogi_svod aas left join analogi aa on aas.kod0=aa.kod0 " & _
                                 "Where kod0Et=" & tip & " and kod1=" & k1 & " and kod2=" & k2 & " Order by aas.kod0,kod3"
                    Else 'выбрали с клика мыши
                        strSQL = "Select aas.kod0,kod1,kod2,kod3,'1.' & format(aas.kod0,'000') & format(kod1,'00') & " & _
                                "format(kod2,'00') & format(kod3,'00') as sh,0 as v,o_name,edizm,aas.objem,e_bVsego,e_Vsego," & _
                                "prim as namer,naim From analogi_svod aas left join analogi aa on aas.kod0=aa.kod0 " & _
                                "Where kod0Et=" & tip & " and kod1=" & k1 & " and kod2=" & k2 & " and kod3=" & k3 & " Order by aas.kod0"
                    End If
                    BtnIns.Enabled = True
                Else
                    If Mid(curNode.Tag, 1, 1) = "R" Then
                        k1 = CShort(Mid(curNode.Parent.Tag, 2))
                        k2 = CShort(Mid(curNode.Tag, 2))
                        k3 = 0
                        ' While BtnPM's caption starts with "От", section and chapter queries keep
                        ' only kod3 = 0 rows and BtnIns is disabled; the other caption lists all
                        ' rows.
                        If Not Mid(BtnPM.Text, 1, 2) = "От" Then
                            strSQL = "Select aas.kod0,kod1,kod2,kod3,'1.' & format(aas.kod0,'000') & format(kod1,'00') & " & _
                                     "format(kod2,'00') & format(kod3,'00') as sh,0 as v,o_name,edizm,aas.objem,e_bVsego,e_Vsego," & _
                                     "prim as namer,naim From analogi_svod aas left join analogi aa on aas.kod0=aa.kod0 " & _
                                     "Where kod0Et=" & tip & " and kod1=" & k1 & " and kod2=" & k2 & " Order by aas.kod0,kod3"
                            BtnIns.Enabled = True
                        Else
                            strSQL = "Select aas.kod0,kod1,kod2,kod3,'1.' & format(aas.kod0,'000') & format(kod1,'00') & " & _
                                     "format(kod2,'00') & format(kod3,'00') as sh,0 as v,o_name,edizm,aas.objem,e_bVsego,e_Vsego," & _
                                     "prim as namer,naim From analogi_svod aas left join analogi aa on aas.kod0=aa.kod0 " & _
                                     "Where kod0Et=" & tip & " and kod1=" & k1 & " and kod2=" & k2 & " and kod3=0 Order by aas.kod0"
                            BtnIns.Enabled = False
                        End If

                    Else
                        k1 = CShort(Mid(curNode.Tag, 2))
                        k2 = 0 : k3 = 0
                        If Not Mid(BtnPM.Text, 1, 2) = "От" Then
                            strSQL = "Select aas.kod0,kod1,kod2,kod3,'1.' & format(aas.kod0,'000') & format(kod1,'00') & " & _
                                     "format(kod2,'00') & format(kod3,'00') as sh,false as v,o_name,edizm,aas.objem,e_bVsego,e_Vsego," & _
                                     "prim as namer,naim From analogi_svod aas left join analogi aa on aas.kod0=aa.kod0 " & _
                                     "Where kod0Et=" & tip & " and kod2<>0 and kod1=" & k1 & " Order by aas.kod0,kod2,kod3"
                            BtnIns.Enabled = True
                        Else
                            strSQL = "Select aas.kod0,kod1,kod2,kod3,'1.' & format(aas.kod0,'000') & format(kod1,'00') & " & _
                                     "format(kod2,'00') & format(kod3,'00') as sh,false as v,o_name,edizm,aas.objem,e_bVsego,e_Vsego," & _
                                     "prim as namer,naim From analogi_svod aas left join analogi aa on aas.kod0=aa.kod0 " & _
                                     "Where kod0Et=" & tip & " and kod2<>0 and kod1=" & k1 & " and kod3=0 Order by aas.kod0,kod2"
                            BtnIns.Enabled = False
                        End If
                    End If

                End If

                ' Clearing and refilling dtF keeps dvS and the grid bound to the same table. oda
                ' keeps the connection string from Load; only its command text changes.
                dtF.Clear()
                oda.SelectCommand.CommandText = strSQL
                oda.Fill(dtF)

                ' An empty subsection result sets kl = 9999 and loops once more, so the second
                ' pass lists the whole chapter.
                If Mid(curNode.Tag, 1, 1) = "p" And dtF.Rows.Count = 0 And irel = False Then
                    kl = 9999
                    irel = True
                    Continue Do
                End If

                Call RC.MSmNewR_Click(dtF, "")

                ' BtnIns is enabled only when the query returned rows, whatever the branches above
                ' set.
                If dtF.Rows.Count = 0 Then BtnIns.Enabled = False Else BtnIns.Enabled = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Rows with kod3 = 0 get a beige background and other rows get white; cells in column 12 keep
    ''' their own style in both cases.
    ''' </summary>
    Private Sub DgvS_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DgvS.CellFormatting
        If DgvS.Rows.Item(e.RowIndex).Cells.Item("kod3").Value = 0 And Not e.ColumnIndex = 12 Then
            e.CellStyle.BackColor = Color.Beige
            e.CellStyle.ForeColor = Color.Navy
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Regular)
        Else
            If Not e.ColumnIndex = 12 Then
                e.CellStyle.BackColor = Color.White
                e.CellStyle.ForeColor = Color.Navy
                e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Regular)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the caption and image between the two states tested in TreeIzm, then reloads the
    ''' current node so the kod3 = 0 limit takes effect at once.
    ''' </summary>
    Private Sub BtnPM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPM.Click
        If Mid(BtnPM.Text, 1, 2) = "От" Then
            BtnPM.Text = "Скрыть показатели    "
            BtnPM.Image = ImageList1.Images.Item(7)
        Else
            BtnPM.Text = "Отобразить показатели"
            BtnPM.Image = ImageList1.Images.Item(6)
        End If
        TreeIzm(TreeS.SelectedNode)
    End Sub

    Private Sub MSort1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSort1.Click
        dvS.Sort = "kod0,kod1,kod2,kod3"
    End Sub

    Private Sub MSort2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSort2.Click
        ' Sorting by naim groups the rows by their naim value and then by code; BtnIns_Click saves
        ' this sort and puts it back.
        dvS.Sort = "naim,kod1,kod2,kod3"
    End Sub

    ''' <summary>
    ''' Inserts the ticked rows (v &lt;&gt; 0) into the data behind frmM.dgvLsm. First it shifts the
    ''' nom of the later rows that do not have m = 6 by F, then appends, after the highest R and
    ''' nom, one m = 6 heading row per kod2 group, followed by m = 1 rows. Each m = 1 row copies the
    ''' row's code, name, quantity and unit plus e1/e2, and gets s1/s2 as the rounded product with
    ''' objem.
    ''' </summary>
    Private Sub BtnIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnIns.Click
        Dim dvSel As DataView
        Dim dR As DataRowView
        Dim j As Int16
        Dim first As Boolean

        'запоминаем начальную сортировку DgvS
        Dim oldSort As String = dvS.Sort

        'подсчитываем количество выбранных пунктов ведомости
        Dim F As Short = 1
        Dim m As Int32
        If Not DgvS.DataSource Is Nothing Then
            DgvS.EndEdit()
            ' EndEdit followed by AcceptChanges makes the last tick in the grid visible to the
            ' "v<>0" filter below.
            dtF.AcceptChanges()
            ' dvSel is the grid's own view, so its filter and sort show on screen until oldSort is put
            ' back, on the early exit as well.
            dvSel = DgvS.DataSource
            dvSel.RowFilter = "v<>0"
            F = F + dvSel.Count
            ' F is one more than the number of ticked rows, so F > 1 means at least one row is
            ' ticked.
            If Not frmM.dgvLsm.Visible And F > 1 Then
                MessageBox.Show("Для вставки позиций откройте смету!", "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
                dvSel.RowFilter = "" : dvSel.Sort = oldSort
                Exit Sub
            End If

            'настраиваем вид смет DgvS frmM.dgvLsm
            Dim dS As DataView = frmM.dgvLsm.DataSource
            Dim ind As Byte
            Dim n As Int32
            ' Mono's "*" row holds no line (CustDGV adds none before an edit); .NET's held NewRow_Add's R and nom: insert below the line above
            If frmM.dgvLsm.CurrentRow.IsNewRow AndAlso frmM.dgvLsm.CurrentRow.Index > 0 Then frmM.dgvLsm.CurrentCell = frmM.dgvLsm(3, frmM.dgvLsm.CurrentRow.Index - 1)
            ' If the current row has m = 6, n becomes the nom of the last row that does not have m
            ' = 6 and comes before the m = 6 row with the same R; otherwise n is the current row's
            ' value in column 2.
            ind = frmM.dgvLsm.Item("R", frmM.dgvLsm.CurrentRow.Index).Value '-определяем индекс выделенной строки
            m = frmM.dgvLsm.CurrentRow.Index
            If frmM.dgvLsm.CurrentRow.Cells.Item("m").Value <> 6 Then    'это не главный раздел?
                n = frmM.dgvLsm.Item(2, frmM.dgvLsm.CurrentRow.Index).Value 'проверка для случая, если выделена ведомость
            Else                                                             'это главный раздел?,
                n = 0                                                       'определяем номер
                For j = 0 To dS.Count - 1                                   'последней позиции
                    If dS.Item(j).Item("m") <> 6 Then                       'перед новым главным разделом
                        n = dS.Item(j).Item("nom")
                    Else
                        If dS.Item(j).Item("R") = ind Then Exit For
                    End If
                Next j
            End If

            'увеличиваем нумерацию имеющихся позиций на величину F начиная от позиции №n
            For j = dS.Count - 1 To 0 Step -1
                If dS.Item(j).Item("m") <> 6 Then 'находим не первые позиции (не заголовки разделов)
                    If Not dS.Item(j).Item("nom") > n Then Exit For
                    dS.Item(j).BeginEdit()
                    dS.Item(j).Item("nom") = dS.Item(j).Item("nom") + F
                    dS.Item(j).EndEdit()
                End If
            Next

            'перенумеровываем текущую позицию
            n = n + 1

            'вставляем выбранные позиции
            dvSel.Sort = "kod2,kod3"
            ' ind and n are reset to the highest R and one past the highest nom, so the new rows
            ' are appended after everything in dS; if every nom is DBNull, numbering starts at 1.
            If dvSel.Count > 0 Then
                dS.Sort = "R DESC"
                ind = dS.Item(0).Item("R")
                dS.Sort = "nom DESC"
                If IsDBNull(dS.Item(0).Item("nom")) Then
                    n = 1
                Else
                    n = dS.Item(0).Item("nom") + 1
                End If
                dS.Sort = "R,nom"

                ' kod_raz holds the kod2 of the open section.
                ' Starting at 101 makes the first selected row open a section unless its kod2 is
                ' 101.
                Dim kod_raz As Int32 = 101
                first = True
                For j = 0 To dvSel.Count - 1

                    sam = True 'автоброс расценок отключен!
                    'при yсловии смены раздела или подраздела создаем новую строку с заголовком раздела
                    If dvSel.Item(j).Item("kod3") = 0 Or kod_raz <> dvSel.Item(j).Item("kod2") Then

                        ' first is False only right after a kod3 = 0 heading that had no row added
                        ' under it. That heading then gets one row built from the kod3 = 0 row,
                        ' whose code ends in "01": "1.012030400" becomes "1.012030401".
                        If Not first Then       'устанавливаем стоимости последней позиции
                            dR = dS.AddNew
                            dR.BeginEdit()
                            dR.Item("m") = 1
                            dR.Item("R") = ind
                            dR.Item("nom") = n : n = n + 1
                            dR.Item("p") = Mid(dvSel.Item(j - 1).Item("sh"), 1, 9) & "01"
                            dR.Item("n") = dvSel.Item(j - 1).Item("o_name")
                            dR.Item("k") = dvSel.Item(j - 1).Item("objem")
                            dR.Item("izm") = dvSel.Item(j - 1).Item("edizm")
                            dR.Item("e1") = dvSel.Item(j - 1).Item("e_bVsego")
                            dR.Item("e2") = dvSel.Item(j - 1).Item("e_Vsego")
                            ' Math.Round with 0 digits rounds halves to even: e_bVsego 10.25 times
                            ' objem 2 gives 20.5, which is stored as 20.
                            dR.Item("s1") = CLng(Math.Round(dvSel.Item(j - 1).Item("e_bVsego") * dvSel.Item(j - 1).Item("objem"), 0))
                            dR.Item("s2") = CLng(Math.Round(dvSel.Item(j - 1).Item("e_Vsego") * dvSel.Item(j - 1).Item("objem"), 0))
                            dR.EndEdit()
                            first = True
                        End If

                        kod_raz = dvSel.Item(j).Item("kod2") : ind = ind + 1
                        dR = dS.AddNew
                        dR.BeginEdit()
                        dR.Item("m") = 6
                        dR.Item("R") = ind
                        dR.Item("p") = "Раздел №" & ind
                        ' The heading text is the kod3 = 0 row's name if there is one; otherwise
                        ' it is the selected tree node's chapter name when that node's tag matches
                        ' this kod3 or kod2, and otherwise the fixed text below.
                        If dvSel.Item(j).Item("kod3") = 0 Then 'формируем заголовок раздела или подраздела для сметы
                            dR.Item("n") = dvSel.Item(j).Item("o_name")          'только выбранной категории
                        Else
                            If TreeS.SelectedNode.Tag = "p" & dvSel.Item(j).Item("kod3") Then
                                dR.Item("n") = TreeS.SelectedNode.Parent.Text
                            Else
                                If TreeS.SelectedNode.Tag = "R" & dvSel.Item(j).Item("kod2") Then
                                    dR.Item("n") = TreeS.SelectedNode.Text
                                Else
                                    dR.Item("n") = "Новый раздел"
                                End If
                            End If
                        End If
                        dR.Item("izm") = ""
                        dR.EndEdit()
                        first = False

                        'определяем - нужна ли "первая" позиция в разделе  dS.AddNew
                        If dvSel.Item(j).Item("kod3") <> 0 Then
                            dR = dS.AddNew
                            dR.BeginEdit()
                            dR.Item("m") = 1
                            dR.Item("R") = ind
                            dR.Item("nom") = n : n = n + 1
                            dR.Item("p") = dvSel.Item(j).Item("sh")
                            dR.Item("n") = dvSel.Item(j).Item("o_name")
                            dR.Item("k") = dvSel.Item(j).Item("objem")
                            dR.Item("izm") = dvSel.Item(j).Item("edizm")
                            dR.Item("e1") = dvSel.Item(j).Item("e_bVsego") 'формируем
                            dR.Item("e2") = dvSel.Item(j).Item("e_Vsego")  'значени стоимости
                            dR.Item("s1") = CLng(Math.Round(dvSel.Item(j).Item("e_bVsego") * dvSel.Item(j).Item("objem"), 0)) 'первой позиции
                            dR.Item("s2") = CLng(Math.Round(dvSel.Item(j).Item("e_Vsego") * dvSel.Item(j).Item("objem"), 0)) 'в разделе
                            dR.EndEdit()
                            first = True
                        End If

                    Else    'добавляем очередную позицию в раздел
                        dR = dS.AddNew
                        dR.BeginEdit()
                        dR.Item("m") = 1
                        dR.Item("R") = ind
                        dR.Item("nom") = n : n = n + 1
                        dR.Item("p") = dvSel.Item(j).Item("sh")
                        dR.Item("n") = dvSel.Item(j).Item("o_name")
                        dR.Item("k") = dvSel.Item(j).Item("objem")
                        dR.Item("izm") = dvSel.Item(j).Item("edizm")
                        dR.Item("e1") = dvSel.Item(j).Item("e_bVsego")
                        dR.Item("e2") = dvSel.Item(j).Item("e_Vsego")
                        dR.Item("s1") = CLng(Math.Round(dvSel.Item(j).Item("e_bVsego") * dvSel.Item(j).Item("objem"), 0))
                        dR.Item("s2") = CLng(Math.Round(dvSel.Item(j).Item("e_Vsego") * dvSel.Item(j).Item("objem"), 0))
                        dR.EndEdit()
                        first = True
                    End If

                    sam = False 'автоброс расценок включен!
                Next j

                ' This covers the case where the last selected row was a kod3 = 0 heading with
                ' nothing under it, using the same "01" code rule as inside the loop.
                If Not first Then    'устанавливаем стоимости последней позиции
                    sam = True 'автоброс расценок отключен!
                    dR = dS.AddNew
                    dR.BeginEdit()
                    dR.Item("m") = 1
                    dR.Item("R") = ind
                    dR.Item("nom") = n : n = n + 1
                    dR.Item("p") = Mid(dvSel.Item(dvSel.Count - 1).Item("sh"), 1, 9) & "01"
                    dR.Item("n") = dvSel.Item(dvSel.Count - 1).Item("o_name")
                    dR.Item("k") = dvSel.Item(dvSel.Count - 1).Item("objem")
                    dR.Item("izm") = dvSel.Item(dvSel.Count - 1).Item("edizm")
                    dR.Item("e1") = dvSel.Item(dvSel.Count - 1).Item("e_bVsego")
                    dR.Item("e2") = dvSel.Item(dvSel.Count - 1).Item("e_Vsego")
                    dR.Item("s1") = CLng(Math.Round(dvSel.Item(dvSel.Count - 1).Item("e_bVsego") * dvSel.Item(dvSel.Count - 1).Item("objem"), 0))
                    dR.Item("s2") = CLng(Math.Round(dvSel.Item(dvSel.Count - 1).Item("e_Vsego") * dvSel.Item(dvSel.Count - 1).Item("objem"), 0))
                    dR.EndEdit()
                    sam = False 'автоброс расценок включен!
                End If
            End If

            'выводим оригинальную сортировку dvS
            dvSel.RowFilter = "" : dvSel.Sort = oldSort
        End If

        ' Mono's DataView reports a committed new row as added twice and its grid shows a blank row: rebind
        CType(frmM.dgvLsm.BindingContext(frmM.dgvLsm.DataSource), CurrencyManager).Refresh()
        ' The current cell moves F rows past the row that was current when the click started,
        ' limited to the last row of the grid.
        frmM.dgvLsm.CurrentCell = frmM.dgvLsm.Item(3, Math.Min(m + F, frmM.dgvLsm.RowCount - 1))   '14.03.14
        frmM.LsmItog() ' the totals take in the inserted positions

        Me.Focus()
        MessageBox.Show("Вставка завершена!", "Вставка", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Commits a cell edit as soon as it is made, so CellValueChanged fires at once instead of
    ''' waiting until the cell is left.
    ''' </summary>
    Private Sub DgvS_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgvS.CurrentCellDirtyStateChanged
        If DgvS.IsCurrentCellDirty Then
            DgvS.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Column 4 is v. Ticks spread only while k3 = 0, meaning the last TreeIzm ran for a section or
    ''' chapter node; a subsection listing leaves each tick on its own row.
    ''' </summary>
    Private Sub DgvS_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvS.CellValueChanged
        If e.ColumnIndex = 4 And e.RowIndex >= 0 Then
            If Not k3 = 0 Then Exit Sub
            Dim i, j As Int32
            Dim sh As String
            Dim v As Boolean
            Dim m As Integer
            Dim dvSel As DataView

            ' Filtering dvSel below changes the row positions in the grid, so the row index is
            ' saved and the current cell is moved back to it at the end.
            m = DgvS.CurrentRow.Index
            If IsDBNull(DgvS.CurrentCell.Value) Then
                v = False
            Else
                v = DgvS.CurrentCell.Value
            End If

            sh = DgvS.Item("sh", e.RowIndex).Value
            dvSel = DgvS.DataSource
            ' An sh that ends in "00" is a kod3 = 0 row; its first 9 characters ("1.0120304" for
            ' "1.012030400") match every row with the same kod0, kod1 and kod2, and all of those
            ' rows with kod3 <> 0 get the same v.
            If Strings.Right(sh, 2) = "00" Then
                dvSel.RowFilter = "sh like '" & Strings.Left(sh, 9) & "%' and kod3<>0"
                For i = 0 To dvSel.Count - 1
                    dvSel.Item(i).BeginEdit()
                    If v = True Then
                        dvSel.Item(i).Item("v") = 1
                    Else
                        dvSel.Item(i).Item("v") = 0
                    End If
                    dvSel.Item(i).EndEdit()
                Next
            Else
                If v = True Then
                    dvSel.RowFilter = "sh like '" & Strings.Left(sh, 9) & "%' and kod3<>0" 'проверяем остальные строки по верхнему уровню
                    j = 0
                    For i = 0 To dvSel.Count - 1
                        ' A DBNull v counts as unticked, so with three rows ticked out of three, j
                        ' equals Count and the kod3 = 0 row is ticked as well.
                        If Not IsDBNull(dvSel.Item(i).Item("v")) Then If dvSel.Item(i).Item("v") = 1 Then j = j + 1
                    Next
                    If j = dvSel.Count Then  'устанавливаем нулевую строку по верх. уровню
                        dvSel.RowFilter = ""
                        dvSel.RowFilter = "sh like '" & Strings.Left(sh, 9) & "%' and kod3=0"
                        dvSel.Item(0).BeginEdit()
                        dvSel.Item(0).Item("v") = 1
                        dvSel.Item(0).EndEdit()
                    End If
                Else
                    ' Clearing one row also clears the tick on its kod3 = 0 row, if that row is in
                    ' the list.
                    dvSel.RowFilter = "sh like '" & Strings.Left(sh, 9) & "%' and kod3=0"
                    If dvSel.Count > 0 Then
                        dvSel.Item(0).BeginEdit()
                        dvSel.Item(0).Item("v") = 0
                        dvSel.Item(0).EndEdit()
                    End If
                End If
            End If
            dvSel.RowFilter = ""
            DgvS.CurrentCell = DgvS.Item("v", m)
        End If
    End Sub

    Private Sub DgvS_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvS.CellContentClick
        ' Writing the cell raises CellValueChanged, which spreads the new value to the related
        ' rows.
        If e.ColumnIndex = 4 And e.RowIndex >= 0 Then DgvS.Item(4, e.RowIndex).Value = IIf(DgvS.Item(4, e.RowIndex).Value = 0, 1, 0)
    End Sub

    Private Sub DgvS_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DgvS.CellPainting
        If e.ColumnIndex = 4 And e.RowIndex >= 0 Then
            e.PaintBackground(e.ClipBounds, True)
            ' The 13-pixel box is centred with integer division: in a cell 40 pixels wide it
            ' starts at X + 13. A value of 1 draws it checked, and any other value draws it empty.
            ControlPaint.DrawCheckBox(e.Graphics, e.CellBounds.X + (e.CellBounds.Width - 13) \ 2, e.CellBounds.Y + (e.CellBounds.Height - 13) \ 2, 13, 13, IIf(e.Value = 1, ButtonState.Checked, ButtonState.Normal))
            e.Handled = True
        End If
    End Sub
End Class

