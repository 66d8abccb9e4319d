' Browses a reference catalogue held in a Jet database through a tree that loads on demand, lists
' the obosn rows of a chosen leaf in DgBB, lists the matching analogi_svod rows in DgP, and turns
' those rows into estimate lines or estimate files. Every tree node's Tag is a letter plus a
' number, and TreeIzm reads that chain of tags up through the node's parents to build its queries,
' add child nodes the first time and swap between ListBB and the two grids. MakeDG builds the
' adapters modaBB and modaPA, and later code refills the shared tables mdtBB and mdtP through
' them, so the views bound to the grids follow each refill. The toolbar inserts the chosen rows
' into frmM's estimate grid, or writes local estimate files (Create_LS) and object files
' (Create_OS) as XML under smPath, each registered in its folder's info.x. MakeDG runs during
' Load, before any leaf is opened, because the grid handlers depend on its adapters, brushes and
' table style.
Imports System.Data.OleDb
Partial Public Class frmBook
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        '
        'Требуется для поддержки конструктора форм Windows.
        '
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Scratch text for queries, shared by MakeDG and TreeIzm; each use assigns it just before it
    ''' builds an adapter or replaces a command's text.
    ''' </summary>
    Dim strSQL As String
    ''' <summary>
    ''' Both adapters are built once in MakeDG with positional ? parameters; later code only changes
    ''' CommandText or parameter values and calls Fill again. modaBB feeds mdtBB with obosn rows,
    ''' and modaPA feeds mdtP with analogi_svod rows keyed by kod0 and kod1.
    ''' </summary>
    Dim modaBB, modaPA As OleDbDataAdapter
    ''' <summary>
    ''' Table named "svod" behind mdvA, which is DgP's data source; MakeDG makes its vv column
    ''' Boolean. Callers clear it before each Fill so the grid stays bound to the same view, and
    ''' Create_LS reads its rows through DgP, so Create_OS refills it before each sheet.
    ''' </summary>
    Dim mdtP As New System.Data.DataTable
    ''' <summary>
    ''' Table named "obosn" behind mdvBB, DgBB's data source; TreeIzm clears it before each fill,
    ''' and Create_OS walks its rows through a view of its own.
    ''' </summary>
    Dim mdtBB As New System.Data.DataTable
    Dim mdvA As New System.Data.DataView
    Dim mdvBB As New System.Data.DataView
    ''' <summary>
    ''' These brushes and the bold font are made in MakeDG, used by FormatGridRow and disposed in
    ''' frmBook_Closed.
    ''' </summary>
    Dim disabledBackBrush As Brush
    Dim disabledTextBrush As Brush
    Dim currentRowFont As Font
    Dim currentRowBackBrush As Brush
    Dim currentRowTextBrush As Brush
    ''' <summary>
    ''' Name of the reference page under sPath\Xml for the selected node, built by Tex_Find;
    ''' Tex_Find leaves it empty whenever it disables BtnSb.
    ''' </summary>
    Dim sbPath As String
    ''' <summary>
    ''' Object node created by Create_OS; Create_LS hangs each object sheet on it, and Create_OS
    ''' adds it to frmM's tree after all the sheets are made.
    ''' </summary>
    Dim newObNode As TreeNode
    ''' <summary>
    ''' DgP row whose o_name text is in the tooltip, or -1 for none; DgP_MouseMove resets the tip
    ''' only when the hovered row differs from this one.
    ''' </summary>
    Dim hitRow As Integer
    Dim toolTip1 As ToolTip
    ''' <summary>
    ''' Index within its parent of the tree node whose text the tooltip last got; starting at -1
    ''' means the first hover always sets the tip.
    ''' </summary>
    Dim oldNodeIndex As Integer = -1
    Dim afterCurrentCellChanged As Boolean = False

    ''' <summary>
    ''' Builds the three root nodes. Each Tag is "P" plus the part number, which TreeIzm and
    ''' Tex_Find read back with Mid, and each root gets a "*" child so it shows an expand sign and
    ''' TreeIzm can tell it has not been loaded yet.
    ''' </summary>
    Private Sub frmBook_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wN As TreeNode
        wN = TreeBB.Nodes.Add("I - Объекты аналоги")
        wN.ImageIndex = 3
        wN.SelectedImageIndex = 3
        wN.Tag = "P1"
        wN.Nodes.Add("*")
        wN = TreeBB.Nodes.Add("II - Комплексы работ")
        wN.ImageIndex = 2
        wN.SelectedImageIndex = 4
        wN.Tag = "P2"
        wN.Nodes.Add("*")
        wN = TreeBB.Nodes.Add("III - Виды работ")
        wN.ImageIndex = 1
        wN.SelectedImageIndex = 10
        wN.Tag = "P3"
        wN.Nodes.Add("*")
        ' Selecting the first root goes through the BeforeSelect handler into TreeIzm, whose
        ' non-leaf branch lists that part's children using an adapter it builds itself.
        TreeBB.SelectedNode = TreeBB.Nodes(0)
        MakeDG()
        ' Both grids stay hidden until a leaf node is chosen, and the list view shows child items
        ' in the meantime.
        DgBB.Visible = False
        DgP.Visible = False
    End Sub

    ''' <summary>
    ''' Clears the shared frmBB reference once this form has closed and frees the grid's brushes and font.
    ''' </summary>
    Private Sub frmBook_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        frmBB = Nothing
        disabledBackBrush.Dispose()
        disabledTextBrush.Dispose()
        currentRowFont.Dispose()
        currentRowBackBrush.Dispose()
        currentRowTextBrush.Dispose()
    End Sub

    Private Sub frmBook_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Keeps group ticks consistent when a vv checkbox changes. obosn is "1." followed by kod0 in
    ''' three digits and kod1, kod2 and kod3 in two digits each, so its first 9 characters name the
    ''' kod2 group and a final "00" marks the group's header row. Ticking or unticking a header
    ''' copies that value to every item in its group; ticking an item ticks the header once all the
    ''' group's items are ticked; unticking an item unticks the header. Example: 1.012030507 is an
    ''' item of group 1.0120305, whose header is 1.012030500.
    ''' </summary>
    Private Sub BoolCellClicked(ByVal sender As Object, ByVal e As BoolValueChangedEventArgs)
        Dim x As Boolean
        Dim v_obosn As String
        ' The edit ends first so the value read from column 0 is the new state; in MakeDG's table
        ' style column 0 is vv and column 1 is obosn.
        DgP.EndEdit(DgP.TableStyles(0).GridColumnStyles("vv"), e.Row, False)
        x = DgP.Item(e.Row, 0)
        v_obosn = DgP.Item(e.Row, 1)
        Dim vDv As DataView = DgP.DataSource
        Dim i, j As Integer
        If Microsoft.VisualBasic.Right(v_obosn, 2) = "00" Then
            ' The filter narrows the same view the grid shows down to this group's items, and
            ' edits go through that view; it is cleared at the end so e.Row indexes the full list
            ' again.
            vDv.RowFilter = "obosn like '" & Microsoft.VisualBasic.Left(v_obosn, 9) & "%' and kod3<>0"
            For i = 0 To vDv.Count - 1
                vDv(i).BeginEdit()
                vDv(i)("vv") = x
                vDv(i).EndEdit()
            Next i
        Else
            If x Then
                vDv.RowFilter = "obosn like '" & Microsoft.VisualBasic.Left(v_obosn, 9) & "%' and kod3<>0"
                ' j counts the group's ticked items, and the header is ticked only when j equals
                ' the filtered count.
                j = 0
                For i = 0 To vDv.Count - 1
                    If vDv(i)("vv") = True Then
                        j += 1
                    End If
                Next i
                If j = vDv.Count Then
                    vDv.RowFilter = ""
                    ' With kod3=0 the filter leaves only the group's header, so index 0 is that
                    ' row.
                    vDv.RowFilter = "obosn like '" & Microsoft.VisualBasic.Left(v_obosn, 9) & "%' and kod3=0"
                    vDv(0).BeginEdit()
                    vDv(0)("vv") = True
                    vDv(0).EndEdit()
                End If
            Else
                vDv.RowFilter = "obosn like '" & Microsoft.VisualBasic.Left(v_obosn, 9) & "%' and kod3=0"
                vDv(0).BeginEdit()
                vDv(0)("vv") = False
                vDv(0).EndEdit()
            End If
        End If
        vDv.RowFilter = ""

        ' Repaints the row's text cells so FormatGridRow can show the new tick state, then puts
        ' the checkbox cell of that row back into edit mode.
        RefreshRow(e.Row)
        DgP.BeginEdit(DgP.TableStyles(0).GridColumnStyles("vv"), e.Row)
    End Sub
    ''' <summary>
    ''' SetCellFormat handler that MakeDG attaches to every text column. A group header (obosn
    ''' ending in "00") draws columns above 4, which are e_bVsego and e_Vsego in the style order, in
    ''' blue with the bold font; its other cells use the highlight brushes on the current row and
    ''' beige elsewhere. An item row uses the disabled brushes when ticked, which wins over the
    ''' current-row highlight, and white otherwise. Example: header 1.012030500 in column 6 draws
    ''' bold beige text on blue.
    ''' </summary>
    Private Sub FormatGridRow(ByVal sender As Object, ByVal e As DataGridFormatCellEventArgs)
        ' Выйти, если строка выделена
        If DgP.IsSelected(e.Row) Then Return

        If Microsoft.VisualBasic.Right(DgP.Item(e.Row, 1), 2) = "00" Then
            If e.Column > 4 Then
                e.BackBrush = Brushes.DodgerBlue
                e.ForeBrush = Brushes.Beige
                e.TextFont = currentRowFont
            ElseIf e.Column > 0 And e.Row = DgP.CurrentRowIndex Then
                e.BackBrush = currentRowBackBrush
                e.ForeBrush = currentRowTextBrush
            Else
                e.BackBrush = Brushes.Beige
                e.ForeBrush = Brushes.Navy
            End If
        Else
            If e.Column > 0 And CBool(DgP.Item(e.Row, 0)) = True Then
                e.BackBrush = disabledBackBrush
                e.ForeBrush = disabledTextBrush
            ElseIf e.Column > 0 And e.Row = DgP.CurrentRowIndex Then
                e.BackBrush = currentRowBackBrush
                e.ForeBrush = currentRowTextBrush
            Else
                e.BackBrush = Brushes.White
                e.ForeBrush = Brushes.Navy
            End If
        End If
    End Sub

    Private Sub dgBB_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgBB.CurrentCellChanged
        Dim bx As BindingManagerBase
        If DgP.Visible = True Then
            If DgP.CurrentRowIndex <> -1 Then
                DgP.EndEdit(DgP.TableStyles(0).GridColumnStyles("vv"), DgP.CurrentRowIndex, False)
                DgP.CurrentRowIndex = DgP.CurrentRowIndex
                DgP.Item(DgP.CurrentRowIndex, 0) = False
                DgP.CurrentCell = New DataGridCell(DgP.CurrentRowIndex, 1)
                RefreshRow(DgP.CurrentRowIndex)
            End If
        End If
        If Not DgBB.CurrentRow Is Nothing Then
            If DgBB.Item(0, DgBB.CurrentRow.Index).Value = 1 Then
                Try
                    ' Fill adds to whatever the table already holds, so the table is cleared
                    ' first; DgP stays bound to mdvA over the same table.
                    mdtP.Clear()
                    modaPA.SelectCommand.Parameters(0).Value = DgBB.Item(1, DgBB.CurrentRow.Index).Value
                    modaPA.SelectCommand.Parameters(1).Value = DgBB.Item(2, DgBB.CurrentRow.Index).Value
                    modaPA.Fill(mdtP)
                    RC.MSmNewR_Click(mdtP, "")
                Catch
                End Try
                ' After each refill DgP's cursor goes back to the obosn cell of the first row.
                DgP.CurrentRowIndex = 0
                DgP.CurrentCell = New DataGridCell(0, 1)
                bx = Me.BindingContext(DgP.DataSource)
                If bx.Count > 0 Then
                    DgP.Visible = True
                Else
                    DgP.Visible = False
                End If
            End If
        End If
    End Sub

#Region "TOOLTIP"
    ''' <summary>
    ''' Shows the o_name text (style column 2) of the hovered DgP row as a tooltip. The tip changes
    ''' only when the pointer enters a different data row, so moving inside one row does not reset
    ''' it; a row with empty text sets hitRow to -1 and leaves the tip switched off.
    ''' </summary>
    Private Sub DgP_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DgP.MouseMove
        With DgP
            Dim p As New Point(e.X, e.Y)
            Dim hti As DataGrid.HitTestInfo = .HitTest(p)
            Dim tt As String
            If DgP.DataSource Is Nothing Then
                Exit Sub
            End If
            ' Comparing against the binding manager's Count keeps the row index inside the view
            ' before column 2 is read.
            Dim mbx As BindingManagerBase = Me.BindingContext(DgP.DataSource)
            '' This stuff handles the tooltip.
            If hti.Row < mbx.Count AndAlso hti.Type = DataGrid.HitTestType.Cell AndAlso hti.Row <> hitRow Then
                If Not (toolTip1 Is Nothing) AndAlso toolTip1.Active Then
                    toolTip1.Active = False
                End If

                tt = ""
                tt = DgP(hti.Row, 2).ToString()
                If tt <> "" Then
                    hitRow = hti.Row
                    toolTip1.SetToolTip(DgP, tt)
                    toolTip1.Active = True
                Else
                    hitRow = -1
                End If
            End If
        End With

    End Sub
#End Region

    Public Sub TreeIzm(ByVal selNode As System.Windows.Forms.TreeNode)
        Dim bx As BindingManagerBase
        Dim mTD As New System.Data.DataTable
        Dim mOZm As Boolean = False
        Dim lvt As ListViewItem
        Dim mNode As TreeNode
        Dim odaTree As OleDbDataAdapter
        Dim MRw As DataRow
        Dim x_n_tab As Short
        Dim x_part, x_nomer, x_shifr As Byte
        Dim kkey, txt As String

        ' Before the grids reload, a pending tick in DgP is committed and the current DgP row is
        ' unticked, the same steps dgBB_CurrentCellChanged takes.
        If DgP.Visible = True Then
            If DgP.CurrentRowIndex <> -1 Then
                DgP.EndEdit(DgP.TableStyles(0).GridColumnStyles("vv"), DgP.CurrentRowIndex, False)
                DgP.CurrentRowIndex = DgP.CurrentRowIndex
                DgP.Item(DgP.CurrentRowIndex, 0) = False
                DgP.CurrentCell = New DataGridCell(DgP.CurrentRowIndex, 1)
                RefreshRow(DgP.CurrentRowIndex)
            End If
        End If

        ' Tex_Find sets up the reference-page button for the node first, whichever branch follows.
        Tex_Find(selNode)

        ' A T tag marks a leaf whose obosn rows are shown in DgBB.
        If Mid(selNode.Tag, 1, 1) = "T" Then
            ' The layout switches from the list to the grids, and insertion is enabled, only when
            ' DgBB is hidden, that is when the list was showing.
            If DgBB.Visible = True Then
            Else
                BtnInsBB.Enabled = True
                Sp2BB.Visible = True
                ListBB.Visible = False
            End If
            ' A T leaf under a B node belongs to part I; any other T leaf sits under an R node in
            ' part II or III.
            If Mid(selNode.Parent.Tag, 1, 1) <> "B" Then
                Try
                    mdtBB.Clear()
                    ' A part II/III leaf takes its values from fixed ancestor depths: part from
                    ' the root five levels up, shifr from H four up, nomer from S three up, and
                    ' n_tab from the node itself. Example: T12 under R2, O4, S3, H15, P2 gives
                    ' part 2, shifr 15, nomer 3 and n_tab 12; the O and R levels play no part in
                    ' this query. CByte and CShort throw on a number that does not fit, and the
                    ' Catch then hides DgP.
                    x_shifr = CByte(Mid(selNode.Parent.Parent.Parent.Parent.Tag, 2))
                    x_nomer = CByte(Mid(selNode.Parent.Parent.Parent.Tag, 2))
                    x_n_tab = CShort(Mid(selNode.Tag, 2))
                    x_part = CByte(Mid(selNode.Parent.Parent.Parent.Parent.Parent.Tag, 2))
                    strSQL = "Select part,shifr,nomer,n_tab,kod,Obosn,Namer,Ed_izm,bVsego,Vsego " _
                    & "From obosn Where (part=?) and (shifr=?) and (nomer=?) and (n_tab=?) " _
                    & "order by kod"
                    modaBB.SelectCommand.CommandText = strSQL
                    modaBB.SelectCommand.Parameters(0).Value = x_part
                    modaBB.SelectCommand.Parameters(1).Value = x_shifr
                    modaBB.SelectCommand.Parameters(2).Value = x_nomer
                    modaBB.SelectCommand.Parameters(3).Value = x_n_tab
                    modaBB.Fill(mdtBB)
                    RC.MSmNewR_Click(mdtBB, "")
                    DgBB.Visible = True
                    ' Column 5 (obosn) is the first visible column. With no rows this throws and
                    ' the Catch skips the rest of the block but hides the price grid.
                    DgBB.CurrentCell = DgBB.Item(5, 0)

                    DgBB.Columns.Item("ed_izm").Visible = True
                    DgBB.Columns.Item("namer").Width = DgBB.Width - 355
                    DgP.Visible = False
                Catch
                    DgP.Visible = False
                Finally
                End Try
                BtnOS.Visible = False
                If x_part = 3 Then
                    BtnInfo.Visible = False
                Else
                    BtnInfo.Visible = True
                End If
            Else
                Try
                    mdtBB.Clear()
                    x_part = 1
                    x_shifr = CShort(Mid(selNode.Tag, 2))
                    strSQL = "Select part,shifr,nomer,n_tab,kod,Obosn,namer,Ed_izm,bVsego,Vsego " _
                    & "From obosn Where (part=?) and (shifr=?) order by nomer"
                    modaBB.SelectCommand.CommandText = strSQL
                    modaBB.SelectCommand.Parameters(0).Value = x_part
                    modaBB.SelectCommand.Parameters(1).Value = x_shifr
                    modaBB.Fill(mdtBB)
                    RC.MSmNewR_Click(mdtBB, "")
                    DgBB.Visible = True
                    DgBB.CurrentCell = DgBB.Item(5, 0)
                    DgBB.Columns.Item("ed_izm").Visible = False
                    DgBB.Columns.Item("namer").Width = DgBB.Width - 305
                Catch ex As Exception
                    MessageBox.Show(ex.ToString())
                Finally
                End Try
                ' DgP is filled with the analogues whose kod0 is this shifr and whose kod1 is the
                ' nomer of DgBB's current row (column 2), then bound to mdvA. If DgBB has no
                ' current row, the Catch leaves mdtP empty, so DgP is hidden below.
                Try
                    mdtP.Clear()
                    modaPA.SelectCommand.Parameters(0).Value = x_shifr
                    modaPA.SelectCommand.Parameters(1).Value = DgBB.Item(2, DgBB.CurrentRow.Index).Value
                    modaPA.Fill(mdtP)
                    RC.MSmNewR_Click(mdtP, "")
                    DgP.DataSource = mdvA
                    DgP.CaptionText = "Виды работ"
                Catch
                Finally
                End Try
                ' DgP is shown only when its view has rows, and its o_name column then takes the
                ' grid width minus 450, as DgP_SizeChanged does on resize.
                bx = Me.BindingContext(DgP.DataSource)
                If bx.Count > 0 Then
                    DgP.Visible = True
                    DgP.TableStyles("svod").GridColumnStyles("o_name").Width = DgP.Width - 450
                Else
                    DgP.Visible = False
                End If
                BtnInfo.Visible = True
                BtnOS.Visible = True
            End If
            DgBB.Visible = True
            ' Puts DgP's cursor on the obosn cell of the first row so it starts from a known
            ' place.
            If DgP.Visible Then
                DgP.CurrentCell = New DataGridCell(0, 1)
                DgP.CurrentRowIndex = 0
            End If
        Else
            ' For a non-leaf node, the list replaces both grids and the toolbar actions that need
            ' a leaf are switched off.
            BtnOS.Visible = False
            BtnInfo.Visible = False
            BtnInsBB.Enabled = False
            Sp2BB.Visible = False
            ListBB.Visible = True
            DgBB.Visible = False
            DgP.Visible = False

            ' New non-leaf nodes carry a single "*" child. Finding it means the node has not been
            ' loaded, so the tree is filled this time only. A node whose load found nothing has no
            ' child at all.
            If Not selNode.FirstNode Is Nothing AndAlso selNode.FirstNode.Text = "*" Then
                ' The placeholder is removed, and mOZm tells the row loop to add real child nodes;
                ' when mOZm stays False only the list is rebuilt.
                selNode.Nodes.Clear()
                mOZm = True
            End If
            ' Each level asks structura for the distinct key/name pairs one level down, filtered
            ' by the numbers on the path: P1 lists otdel, P2 and P3 list the part's shifr, A lists
            ' razdel, B lists shifr, H lists nomer, S lists otdel, O lists razdel and R lists
            ' n_tab. Example: node H15 under P2 reads nomer and n_nomer for part=2 and shifr=15.
            If Mid(selNode.Tag, 1, 1) = "P" Then
                If selNode.Tag = "P1" Then
                    strSQL = "Select otdel as kkey,n_otdel as txt from structura where " _
                    & "part=1 group by otdel,n_otdel order by otdel"
                Else
                    strSQL = "Select shifr as kkey,n_shifr as txt from structura where " _
                    & "part=" & CByte(Mid(selNode.Tag, 2)) _
                    & " group by shifr,n_shifr order by shifr"
                End If
            ElseIf Mid(selNode.Tag, 1, 1) = "A" Then
                strSQL = "Select razdel as kkey,n_razdel as txt from structura where " _
                & "part=1 and otdel=" & CByte(Mid(selNode.Tag, 2)) _
                & " group by razdel,n_razdel order by razdel"
            ElseIf Mid(selNode.Tag, 1, 1) = "B" Then
                strSQL = "Select shifr as kkey,naim as txt from structura where " _
                & "part=1 and otdel=" & CByte(Mid(selNode.Parent.Tag, 2)) _
                & " and razdel=" & CByte(Mid(selNode.Tag, 2)) _
                & " group by shifr,naim order by shifr"
            ElseIf Mid(selNode.Tag, 1, 1) = "H" Then
                strSQL = "Select nomer as kkey,n_nomer as txt from structura where " _
                & "part=" & CByte(Mid(selNode.Parent.Tag, 2)) _
                & " and shifr=" & CByte(Mid(selNode.Tag, 2)) _
                & " group by nomer,n_nomer order by nomer"
            ElseIf Mid(selNode.Tag, 1, 1) = "S" Then
                strSQL = "Select otdel as kkey,n_otdel as txt from structura where " _
                & "part=" & CByte(Mid(selNode.Parent.Parent.Tag, 2)) _
                & " and shifr=" & CByte(Mid(selNode.Parent.Tag, 2)) _
                & "and nomer=" & CByte(Mid(selNode.Tag, 2)) _
                & " group by otdel,n_otdel order by otdel"
            ElseIf Mid(selNode.Tag, 1, 1) = "O" Then
                strSQL = "Select razdel as kkey,n_razdel as txt from structura where " _
                & "part=" & CByte(Mid(selNode.Parent.Parent.Parent.Tag, 2)) _
                & " and shifr=" & CByte(Mid(selNode.Parent.Parent.Tag, 2)) _
                & "and nomer=" & CByte(Mid(selNode.Parent.Tag, 2)) _
                & " and otdel=" & CByte(Mid(selNode.Tag, 2)) _
                & " group by razdel,n_razdel order by razdel"
            ElseIf Mid(selNode.Tag, 1, 1) = "R" Then
                strSQL = "Select n_tab as kkey,naim as txt from structura where " _
                & "part=" & CByte(Mid(selNode.Parent.Parent.Parent.Parent.Tag, 2)) _
                & " and shifr=" & CByte(Mid(selNode.Parent.Parent.Parent.Tag, 2)) _
                & "and nomer=" & CByte(Mid(selNode.Parent.Parent.Tag, 2)) _
                & " and otdel=" & CByte(Mid(selNode.Parent.Tag, 2)) _
                & " and razdel=" & CByte(Mid(selNode.Tag, 2)) _
                & " group by n_tab,naim order by n_tab"
            End If
            ' A separate adapter on the same Jet database file (mbPath) is built for each load.
            odaTree = New System.Data.OleDb.OleDbDataAdapter(strSQL, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)

            Try
                ' If the query fails, mTD stays empty: the list is left blank and, because the
                ' placeholder is already gone, the node keeps no children.
                odaTree.Fill(mTD)

            Catch ex As Exception

            End Try

            ListBB.Columns.Clear()
            ListBB.Clear()
            ListBB.BeginUpdate()
            ' kkey is the letter put before each child's key, and txt is the list's column header;
            ' both depend on the parent's letter: P1→A, P2/P3→H, A→B, B→T, H→S, S→O, O→R, R→T.
            ' They are set again on every row, and with no rows the header keeps its default.
            ' Example: node S3 with a row whose kkey is 7 gets a child tagged O7, under the header
            ' Подразделы.
            kkey = "T"
            txt = "Наименование"
            For Each MRw In mTD.Rows
                If Mid(selNode.Tag, 1, 1) = "P" Then
                    If selNode.Tag = "P1" Then
                        kkey = "A"
                        txt = "Разделы"
                    Else
                        kkey = "H"
                        txt = "Виды работ"
                    End If
                ElseIf Mid(selNode.Tag, 1, 1) = "A" Then
                    kkey = "B"
                    txt = "Подразделы"
                ElseIf Mid(selNode.Tag, 1, 1) = "B" Then
                    kkey = "T"
                    txt = "Наименование"
                ElseIf Mid(selNode.Tag, 1, 1) = "H" Then
                    kkey = "S"
                    txt = "Разделы"
                ElseIf Mid(selNode.Tag, 1, 1) = "S" Then
                    kkey = "O"
                    txt = "Подразделы"
                ElseIf Mid(selNode.Tag, 1, 1) = "O" Then
                    kkey = "R"
                    txt = "Параграфы"
                ElseIf Mid(selNode.Tag, 1, 1) = "R" Then
                    kkey = "T"
                    txt = "Группы"
                End If
                If mOZm Then
                    mNode = selNode.Nodes.Add(MRw("txt").ToString())
                    mNode.Tag = kkey & MRw("kkey").ToString()
                    ' Children that are not leaves get their own placeholder so they can be loaded
                    ' later, and leaf images differ between part I (under B) and parts II/III.
                    If kkey <> "T" Then
                        mNode.Nodes.Add("*")
                        mNode.ImageIndex = 5
                        mNode.SelectedImageIndex = 5
                    Else
                        If Mid(selNode.Tag, 1, 1) = "B" Then
                            mNode.ImageIndex = 8
                            mNode.SelectedImageIndex = 9
                        Else
                            mNode.ImageIndex = 5
                            mNode.SelectedImageIndex = 7
                        End If
                    End If
                End If
                ' Each list item carries the same tag as its matching child node, which
                ' ListBB_DoubleClick uses to find that node.
                lvt = New ListViewItem(MRw("txt").ToString())
                lvt.ImageIndex = 5
                lvt.Tag = kkey & MRw("kkey").ToString()
                ListBB.Items.Add(lvt)
            Next MRw
            ' The single column spans the list's width minus 4 pixels, and ListBB_SizeChanged
            ' keeps it that way on resize.
            ListBB.Columns.Add(txt, ListBB.Width - 4, HorizontalAlignment.Center)
            ListBB.EndUpdate()
            ' Root nodes keep their own selected image, while loaded inner nodes switch theirs to
            ' image 6.
            If Mid(selNode.Tag, 1, 1) <> "P" Then
                selNode.SelectedImageIndex = 6
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds what the grids need, once, before any leaf is opened: the tooltip, the brushes and
    ''' bold font for FormatGridRow, both adapters with their parameters, the first fills that give
    ''' mdtBB and mdtP their columns and bind them to DgBB and DgP, and DgP's "svod" table style. A
    ''' failed fill is swallowed, and the grid it feeds is then left without a data source.
    ''' </summary>
    Private Sub MakeDG()

        hitRow = -1
        toolTip1 = New ToolTip
        toolTip1.InitialDelay = 300
        disabledBackBrush =
            New SolidBrush(SystemColors.InactiveCaptionText)
        disabledTextBrush = New SolidBrush(SystemColors.GrayText)
        ' The bold font copies DgP's font name and size.
        currentRowFont = New Font(DgP.Font.Name, DgP.Font.Size, FontStyle.Bold)
        currentRowTextBrush = New SolidBrush(SystemColors.HighlightText)
        currentRowBackBrush = New SolidBrush(SystemColors.Highlight)

        strSQL = "Select part,shifr,nomer,n_tab,kod,Obosn,Namer,Ed_izm,bVsego,Vsego " _
        & "From obosn Where (part=?) and (shifr=?) and (nomer=?) and (n_tab=?) " _
        & "order by nomer,n_tab,kod"
        modaBB = New System.Data.OleDb.OleDbDataAdapter(strSQL, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
        ' OleDb binds ? markers by position, so the parameters must be added in the order part,
        ' shifr, nomer, n_tab; the names only label them.
        modaBB.SelectCommand.Parameters.Add("part", OleDbType.SmallInt, 0, "part")
        modaBB.SelectCommand.Parameters.Add("shifr", OleDbType.SmallInt, 0, "shifr")
        modaBB.SelectCommand.Parameters.Add("nomer", OleDbType.SmallInt, 0, "nomer")
        modaBB.SelectCommand.Parameters.Add("n_tab", OleDbType.SmallInt, 0, "n_tab")
        Try
            modaBB.SelectCommand.Parameters(0).Value = 0
            modaBB.SelectCommand.Parameters(1).Value = 0
            modaBB.SelectCommand.Parameters(2).Value = 0
            modaBB.SelectCommand.Parameters(3).Value = 0
            ' The later fills in TreeIzm reuse this table and its columns.
            mdtBB.TableName = "obosn"
            modaBB.Fill(mdtBB)
            mdvBB = mdtBB.DefaultView
            ' Neither view lets the grid add or delete rows.
            mdvBB.AllowNew = False
            mdvBB.AllowDelete = False
            ' Rows whose Vsego is 0 are hidden in DgBB, and Create_OS uses the same filter to pick
            ' the rows it turns into sheets.
            mdvBB.RowFilter = "Vsego<>'0'"
            DgBB.DataSource = mdvBB
        Catch ex As Exception

        End Try

        ' obosn is "1." followed by kod0 in three digits and kod1, kod2 and kod3 in two each; for
        ' example kod0 12, kod1 3, kod2 5 and kod3 0 give 1.012030500. BoolCellClicked,
        ' FormatGridRow and the section loops rely on this layout. vv starts as the constant 0,
        ' rows with kod2 0 are left out, and ordering by kod2 then kod3 puts each group's header
        ' first.
        strSQL = "SELECT 0 as vv,'1.' & Format(kod0,'000') & Format(kod1,'00') & Format(kod2,'00') & Format(kod3,'00') as obosn,objem,edizm as ed_izm,o_name,e_bVsego,e_Vsego,prim as namer,kod2,kod3 FROM analogi_svod " _
            & "WHERE (kod0 = ?) and (kod1=?) and kod2<>0 " _
            & "ORDER BY kod2,kod3"
        modaPA = New System.Data.OleDb.OleDbDataAdapter(strSQL, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
        ' kod0 and kod1 are bound in that order; callers pass a shifr or an object code, then a
        ' nomer.
        modaPA.SelectCommand.Parameters.Add("kod0", OleDbType.SmallInt, 0, "kod0")
        modaPA.SelectCommand.Parameters.Add("kod1", OleDbType.SmallInt, 0, "kod1")
        Try
            modaPA.SelectCommand.Parameters(0).Value = 0
            modaPA.SelectCommand.Parameters(1).Value = 0
            mdtP.TableName = "svod"
            modaPA.Fill(mdtP)
            Dim mdtC As DataColumn = mdtP.Columns("vv")
            ' vv becomes a Boolean column that defaults to False so ClickableBooleanColumn can
            ' bind to it, and the type survives later Clear and Fill calls.
            mdtC.DataType = System.Type.GetType("System.Boolean")
            mdtC.DefaultValue = False
            mdvA = mdtP.DefaultView
            mdvA.AllowNew = False
            mdvA.AllowDelete = False
            DgP.DataSource = mdvA
        Catch ex As Exception

        End Try
        Dim mTS As New DataGridTableStyle
        Dim tColumn As FormattableTextBoxColumn
        Dim boolColumn As ClickableBooleanColumn
        ' The MappingName matches mdtP's TableName, so this style applies to DgP. Its column order
        ' fixes the indices used with DgP.Item elsewhere: 0 vv, 1 obosn, 2 o_name, 3 ed_izm, 4
        ' objem, 5 e_bVsego, 6 e_Vsego.
        mTS.MappingName = "svod"

        boolColumn = New ClickableBooleanColumn
        boolColumn.MappingName = "vv"
        boolColumn.HeaderText = ""
        boolColumn.Width = 20
        boolColumn.AllowNull = False
        ' Every change to a vv cell goes to BoolCellClicked.
        AddHandler boolColumn.BoolValueChanged, AddressOf Me.BoolCellClicked
        mTS.GridColumnStyles.Add(boolColumn)

        tColumn = New FormattableTextBoxColumn
        tColumn.MappingName = "obosn"
        tColumn.HeaderText = "Шифр"
        tColumn.Width = 90
        tColumn.ReadOnly = True
        ' Text cells are read-only with their edit box disabled, so only the checkbox column takes
        ' input, and each column's SetCellFormat goes to FormatGridRow.
        tColumn.TextBox.Enabled = False
        AddHandler tColumn.SetCellFormat, AddressOf Me.FormatGridRow
        mTS.GridColumnStyles.Add(tColumn)

        tColumn = New FormattableTextBoxColumn
        tColumn.MappingName = "o_name"
        tColumn.HeaderText = "Элемент"
        tColumn.Width = 200
        tColumn.ReadOnly = True
        tColumn.TextBox.Enabled = False
        AddHandler tColumn.SetCellFormat, AddressOf Me.FormatGridRow
        mTS.GridColumnStyles.Add(tColumn)

        tColumn = New FormattableTextBoxColumn
        tColumn.MappingName = "ed_izm"
        tColumn.HeaderText = "Ед.изм."
        tColumn.Width = 50
        tColumn.ReadOnly = True
        tColumn.TextBox.Enabled = False
        AddHandler tColumn.SetCellFormat, AddressOf Me.FormatGridRow
        mTS.GridColumnStyles.Add(tColumn)

        tColumn = New FormattableTextBoxColumn
        tColumn.MappingName = "objem"
        tColumn.HeaderText = "Объем"
        tColumn.Width = 50
        tColumn.ReadOnly = True
        tColumn.TextBox.Enabled = False
        AddHandler tColumn.SetCellFormat, AddressOf Me.FormatGridRow
        mTS.GridColumnStyles.Add(tColumn)

        tColumn = New FormattableTextBoxColumn
        tColumn.MappingName = "e_bVsego"
        tColumn.HeaderText = "Январь 2000,руб"
        tColumn.Width = 100
        tColumn.ReadOnly = True
        tColumn.TextBox.Enabled = False
        tColumn.Alignment = HorizontalAlignment.Right
        AddHandler tColumn.SetCellFormat, AddressOf Me.FormatGridRow
        mTS.GridColumnStyles.Add(tColumn)

        mTS.PreferredRowHeight = 28

        tColumn = New FormattableTextBoxColumn
        tColumn.MappingName = "e_Vsego"
        tColumn.HeaderText = "Тек.цены, руб"
        tColumn.Width = 100
        tColumn.ReadOnly = True
        tColumn.TextBox.Enabled = False
        tColumn.Alignment = HorizontalAlignment.Right
        AddHandler tColumn.SetCellFormat, AddressOf Me.FormatGridRow
        mTS.GridColumnStyles.Add(tColumn)

        mTS.SelectionBackColor = System.Drawing.SystemColors.Highlight
        mTS.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DgP.TableStyles.Add(mTS)
    End Sub
    ''' <summary>
    ''' Invalidates the row from the right edge of column 0 across the grid's width, so the text
    ''' cells repaint with FormatGridRow's colours while the checkbox cell is left alone. Example:
    ''' if column 0 ends at x 60, the area starting at x 60 with width DgP.Width is redrawn.
    ''' </summary>
    Private Sub RefreshRow(ByVal row As Integer)
        Dim rrect As Rectangle = DgP.GetCellBounds(row, 0)
        rrect = New Rectangle(rrect.Right, rrect.Top, DgP.Width, rrect.Height)
        DgP.Invalidate(rrect)
    End Sub
#Region "Toolbar"
    ''' <summary>
    ''' Handles the toolbar: the find window, inserting into an estimate or creating a local
    ''' estimate, creating object documents, opening reference pages and the info dialog.
    ''' </summary>
    Private Sub TBarBB_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBarBB.ButtonClick
        If e.Button Is BtnFindBB Then
            Try
                ' Only one find window is kept, in frmFindBB, and a second click brings it to the
                ' front.
                If frmFindBB Is Nothing Then
                    frmFindBB = New frmFind
                    frmFindBB.Show()
                Else
                    frmFindBB.Activate()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        ElseIf e.Button Is BtnInsBB Then
            If DgBB.CurrentRow Is Nothing Then Exit Sub
            ' nSu is the number of rows to insert: one for the DgBB row plus one for every ticked
            ' DgP row. Example: three ticked analogues give nSu 4.
            Dim nSu As Integer = 1
            If DgP.Visible AndAlso Not DgP.DataSource Is Nothing Then
                If DgP.CurrentRowIndex <> -1 Then
                    ' The pending checkbox edit is committed and DgP moves to its first row before
                    ' the ticks are counted.
                    DgP.EndEdit(DgP.TableStyles(0).GridColumnStyles("vv"), DgP.CurrentRowIndex, False)
                    DgP.CurrentRowIndex = DgP.CurrentRowIndex
                    DgP.CurrentCell = New DataGridCell(0, 1)
                    DgP.CurrentRowIndex = 0
                End If
                Dim vDv As DataView = DgP.DataSource
                vDv.RowFilter = "vv=true"
                nSu += vDv.Count
                vDv.RowFilter = ""
            End If
            If Not frmM.dgvLsm.Visible And (DgBB.Item(0, DgBB.CurrentRow.Index).Value <> 1 Or nSu > 1) Then
                MessageBox.Show("Для вставки позиций откройте смету!", "Ошибка", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If DgBB.Item(0, DgBB.CurrentRow.Index).Value <> 1 Or nSu > 1 Then
                ' vV is the view behind frmM's estimate grid, and orgRow is DgBB's current row.
                Dim vV As DataView = frmM.dgvLsm.DataSource
                Dim vRow As DataRowView
                Dim orgRow As DataRowView = Me.BindingContext(DgBB.DataSource).Current
                ' Mono's "*" row holds no line (CustDGV adds none before an edit); .NET's held NewRow_Add's R and nom: insert below the line above
                If frmM.dgvLsm.CurrentRow.IsNewRow AndAlso frmM.dgvLsm.CurrentRow.Index > 0 Then frmM.dgvLsm.CurrentCell = frmM.dgvLsm(3, frmM.dgvLsm.CurrentRow.Index - 1)
                ' nR is the section (R) of the estimate's current row, and nP becomes the nom
                ' after which a part II/III row goes.
                Dim nR As Byte = CByte(frmM.dgvLsm("R", frmM.dgvLsm.CurrentRow.Index).Value)
                Dim CuCR, nP As Integer, i As Short
                CuCR = frmM.dgvLsm.CurrentRow.Index
                ' m 6 marks a section header, which has no nom of its own. On a header, nP is
                ' taken from the last item before that section's header, or 0 if there is none, so
                ' the new row opens the section. Example: items with nom 1 to 4 followed by the
                ' header of section 2 give nP 4.
                If frmM.dgvLsm.CurrentRow.Cells("m").Value <> 6 Then
                    nP = frmM.dgvLsm(2, frmM.dgvLsm.CurrentRow.Index).Value
                Else
                    nP = 0
                    For i = 0 To vV.Count - 1
                        If vV(i)("m") <> 6 Then
                            nP = vV(i)("nom")
                        Else
                            If vV(i)("R") = nR Then
                                Exit For
                            End If
                        End If
                    Next i
                End If
                ' Walks the items backwards and adds nSu to every nom above nP, stopping at the
                ' first nom at or below nP. This frees the numbers for the inserted rows but
                ' assumes items are ordered by nom. Example: nP = 4 and nSu = 3 turn items 5 and 6
                ' into 8 and 9. Only a part II/III row goes in after nP (nSu is 1 then): checked
                ' price rows go after the highest nom (below), so they free no number.
                For i = vV.Count - 1 To 0 Step -1
                    If vV(i)("m") <> 6 Then
                        If vV(i)("nom") > nP And DgBB.Item(0, DgBB.CurrentRow.Index).Value <> 1 Then
                            vV(i).BeginEdit()
                            vV(i)("nom") += nSu
                            vV(i).EndEdit()
                        Else
                            Exit For
                        End If
                    End If
                Next i
                nP += 1
                ' A part II/III row is inserted once with quantity 1, so its totals equal its
                ' prices, and nP then moves past it.
                If DgBB.Item(0, DgBB.CurrentRow.Index).Value <> 1 Then
                    sam = True
                    vRow = vV.AddNew
                    vRow.BeginEdit()
                    vRow("m") = 1
                    vRow("R") = nR
                    vRow("nom") = nP
                    nP += 1
                    vRow("p") = orgRow("obosn")
                    vRow("n") = orgRow("namer")
                    vRow("izm") = orgRow("ed_izm")
                    vRow("e1") = CInt(orgRow("bVsego"))
                    vRow("e2") = CInt(orgRow("Vsego"))
                    vRow("k") = 1
                    vRow("s1") = CInt(orgRow("bVsego"))
                    vRow("s2") = CInt(orgRow("Vsego"))
                    vRow.EndEdit()
                    sam = False
                    ' The estimate cursor moves down nSu rows from where it was.
                    frmM.dgvLsm.CurrentCell = frmM.dgvLsm(3, CuCR + nSu)
                End If
                Dim ik As Short
                ' Ticked analogues are appended as new sections after the last one, with nR
                ' starting from the highest R and nP following the highest nom.
                If DgP.Visible Then
                    Dim vDv As DataView
                    sam = True
                    If Not DgP.DataSource Is Nothing Then
                        vDv = DgP.DataSource
                        vDv.RowFilter = "vv=true"
                        ' Sorting by kod2 and kod3 puts each group's header before its items,
                        ' which the section loop needs.
                        vDv.Sort = "kod2,kod3"
                        If vDv.Count > 0 Then
                            ' vV is the estimate grid's source. Its sort is
                            ' changed twice here to read the highest R and the highest nom, and is
                            ' restored to "R,nom" below.
                            vV.Sort = "R DESC"
                            nR = vV(0)("R")
                            vV.Sort = "nom DESC"
                            ' If even the highest nom is empty, numbering starts at 1.
                            If IsDBNull(vV(0)("nom")) Then
                                nP = 1
                            Else
                                nP = vV(0)("nom") + 1
                            End If
                            vV.Sort = "R,nom"
                            Dim itog_flag As Boolean
                            Dim kod_raz As Integer = 101
                            itog_flag = True
                            For ik = 0 To vDv.Count - 1
                                If vDv(ik)("kod3") = 0 Or kod_raz <> vDv(ik)("kod2") Then
                                    If Not itog_flag Then
                                        vRow = vV.AddNew
                                        vRow.BeginEdit()
                                        vRow("m") = 1
                                        vRow("R") = nR
                                        vRow("nom") = nP
                                        nP += 1
                                        vRow("p") = Mid(vDv(ik - 1)("obosn"), 1, 9) & "01"
                                        vRow("n") = vDv(ik - 1)("o_name")
                                        vRow("k") = vDv(ik - 1)("objem")
                                        vRow("izm") = vDv(ik - 1)("ed_izm")
                                        vRow("e1") = vDv(ik - 1)("e_bVsego")
                                        vRow("e2") = vDv(ik - 1)("e_Vsego")
                                        ' Sums are price times quantity rounded to whole units,
                                        ' and Math.Round with 0 digits rounds halves to even.
                                        ' Example: 1250.4 × 3 = 3751.2 gives 3751, and 2.5 gives
                                        ' 2.
                                        vRow("s1") = CLng(Math.Round(vDv(ik - 1)("e_bVsego") * vDv(ik - 1)("objem"), 0))
                                        vRow("s2") = CLng(Math.Round(vDv(ik - 1)("e_Vsego") * vDv(ik - 1)("objem"), 0))
                                        vRow.EndEdit()
                                        itog_flag = True
                                    End If
                                    kod_raz = vDv(ik)("kod2")
                                    nR += 1
                                    vRow = vV.AddNew
                                    vRow.BeginEdit()
                                    vRow("m") = 6
                                    vRow("R") = nR
                                    vRow("p") = "Раздел №" & nR
                                    vRow("n") = vDv(ik)("o_name")
                                    vRow("izm") = ""
                                    vRow.EndEdit()
                                    itog_flag = False
                                    If vDv(ik)("kod3") <> 0 Then
                                        vRow = vV.AddNew
                                        vRow.BeginEdit()
                                        vRow("m") = 1
                                        vRow("R") = nR
                                        vRow("nom") = nP
                                        nP += 1
                                        vRow("p") = vDv(ik)("obosn")
                                        vRow("n") = vDv(ik)("o_name")
                                        vRow("k") = vDv(ik)("objem")
                                        vRow("izm") = vDv(ik)("ed_izm")
                                        vRow("e1") = vDv(ik)("e_bVsego")
                                        vRow("e2") = vDv(ik)("e_Vsego")
                                        vRow("s1") = CLng(Math.Round(vDv(ik)("e_bVsego") * vDv(ik)("objem"), 0))
                                        vRow("s2") = CLng(Math.Round(vDv(ik)("e_Vsego") * vDv(ik)("objem"), 0))
                                        vRow.EndEdit()
                                        itog_flag = True
                                    End If
                                Else
                                    vRow = vV.AddNew
                                    vRow.BeginEdit()
                                    vRow("m") = 1
                                    vRow("R") = nR
                                    vRow("nom") = nP
                                    nP += 1
                                    vRow("p") = vDv(ik)("obosn")
                                    vRow("n") = vDv(ik)("o_name")
                                    vRow("k") = vDv(ik)("objem")
                                    vRow("izm") = vDv(ik)("ed_izm")
                                    vRow("e1") = vDv(ik)("e_bVsego")
                                    vRow("e2") = vDv(ik)("e_Vsego")
                                    vRow("s1") = CLng(Math.Round(vDv(ik)("e_bVsego") * vDv(ik)("objem"), 0))
                                    vRow("s2") = CLng(Math.Round(vDv(ik)("e_Vsego") * vDv(ik)("objem"), 0))
                                    vRow.EndEdit()
                                    itog_flag = True
                                End If
                            Next ik
                            If Not itog_flag Then
                                vRow = vV.AddNew
                                vRow.BeginEdit()
                                vRow("m") = 1
                                vRow("R") = nR
                                vRow("nom") = nP
                                nP += 1
                                vRow("p") = Mid(vDv(vDv.Count - 1)("obosn"), 1, 9) & "01"
                                vRow("n") = vDv(vDv.Count - 1)("o_name")
                                vRow("k") = vDv(vDv.Count - 1)("objem")
                                vRow("izm") = vDv(vDv.Count - 1)("ed_izm")
                                vRow("e1") = vDv(vDv.Count - 1)("e_bVsego")
                                vRow("e2") = vDv(vDv.Count - 1)("e_Vsego")
                                vRow("s1") = CLng(Math.Round(vDv(vDv.Count - 1)("e_bVsego") * vDv(vDv.Count - 1)("objem"), 0))
                                vRow("s2") = CLng(Math.Round(vDv(vDv.Count - 1)("e_Vsego") * vDv(vDv.Count - 1)("objem"), 0))
                                vRow.EndEdit()
                            End If
                        End If
                        vDv.RowFilter = ""
                    End If
                    sam = False
                    ' Mono's DataView reports a committed new row as added twice and its grid shows a blank row: rebind
                    CType(frmM.dgvLsm.BindingContext(vV), CurrencyManager).Refresh()
                    frmM.dgvLsm.CurrentCell = frmM.dgvLsm(3, CuCR + nSu)
                End If
                frmM.LsmItog() ' the totals take in the inserted positions

                Me.Focus()
                MessageBox.Show("Вставка завершена!", "Вставка", _
                MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf DgBB.Item(0, DgBB.CurrentRow.Index).Value = 1 Then
                Dim dres As DialogResult
                dres = MessageBox.Show("Создать новую локальную смету - " & DgBB.Item(6, DgBB.CurrentRow.Index).Value & "?", "Создание ЛС", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If dres = DialogResult.Yes Then
                    Create_LS(CStr(DgBB.Item(6, DgBB.CurrentRow.Index).Value), CStr(DgBB.Item(1, DgBB.CurrentRow.Index).Value), CStr(DgBB.Item(2, DgBB.CurrentRow.Index).Value))
                    Me.Focus()
                    MessageBox.Show("Конец операции!", "Создание ЛС", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        ElseIf e.Button Is BtnOS Then
            ' Creates the object documents for the shifr (column 1) of the current DgBB row: one
            ' local estimate per DgBB row with non-zero Vsego, plus the object file.
            Dim dres As DialogResult
            dres = MessageBox.Show("Создать сметную документацию для - " & TreeBB.SelectedNode.Text & "?", "Создание ОС", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If dres = DialogResult.Yes Then
                Create_OS(CStr(DgBB.Item(1, DgBB.CurrentRow.Index).Value))
                Me.Focus()
                MessageBox.Show("Конец операции!", "Создание ОС", _
               MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        ElseIf e.Button Is BtnSb Then
            ' sbPath is the page name Tex_Find built for the selected node.
            OpenPage(sPath & "\Xml\" & sbPath)
        ElseIf e.Button Is BtnVved Then
            OpenPage(sPath & "\Xml\op.htm")
        ElseIf e.Button Is BtnInfo Then
            If DgBB.DataSource Is Nothing Then
                Exit Sub
            End If
            rInf = 2
            Dim frmIB As frmInfo
            frmIB = New frmInfo()
            frmIB.ShowDialog()
        End If

    End Sub

#End Region

    ' Mono on Linux hands no document to the desktop (Process.Start throws): there the page goes to xdg-open.
    Private Sub OpenPage(ByVal page As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", """" & page.Replace("\", "/") & """")
        Else
            System.Diagnostics.Process.Start(page)
        End If
    End Sub

#Region "Tree_tab_List"

    ''' <summary>
    ''' A double-click reloads the selected node; its children are added to the tree only on its
    ''' first load.
    ''' </summary>
    Private Sub TreeBB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeBB.DoubleClick
        TreeIzm(TreeBB.SelectedNode)
    End Sub

#End Region

    ''' <summary>
    ''' One handler covers BeforeSelect, BeforeCollapse and BeforeExpand, so each of them runs
    ''' TreeIzm on the node concerned, and a node's placeholder is replaced by its children before
    ''' the node opens. One click can therefore run TreeIzm more than once, but only the first run
    ''' adds children.
    ''' </summary>
    Private Sub TreeBB_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeBB.BeforeSelect, TreeBB.BeforeCollapse, TreeBB.BeforeExpand
        TreeIzm(e.Node)
    End Sub

    ''' <summary>
    ''' Opens the tree node that matches a double-clicked list item, and needs an item to be
    ''' selected. When the item's letter equals the selected node's, the list is showing that node's
    ''' siblings, since a leaf does not refresh the list, so the search starts from the parent.
    ''' Children are matched by tag, and with no match the starting node is opened instead.
    ''' </summary>
    Private Sub ListBB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBB.DoubleClick
        Dim mI As ListViewItem = ListBB.SelectedItems(0)
        Dim mN, nN As TreeNode
        mN = TreeBB.SelectedNode
        If Mid(mN.Tag, 1, 1) = Mid(mI.Tag, 1, 1) Then
            mN = mN.Parent
        End If
        nN = mN
        For Each wNode As TreeNode In mN.Nodes
            If wNode.Tag = mI.Tag Then
                nN = wNode
                Exit For
            End If
        Next wNode
        TreeIzm(nN)
        TreeBB.SelectedNode = nN
        TreeBB.SelectedNode.Expand()
    End Sub

    ''' <summary>
    ''' Expanding or collapsing also selects the node, which runs TreeIzm again through
    ''' BeforeSelect.
    ''' </summary>
    Private Sub TreeBB_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeBB.AfterExpand, TreeBB.AfterCollapse
        TreeBB.SelectedNode = e.Node
    End Sub

#Region "TOOLTIP"
    Private Sub TreeBB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeBB.MouseMove
        Dim currentNode As TreeNode
        Dim newNodeIndex As Integer
        ' GetNodeAt returns Nothing over empty space, so the tooltip is left unchanged there.
        currentNode = TreeBB.GetNodeAt(e.X, e.Y)
        If Not currentNode Is Nothing Then
            newNodeIndex = currentNode.Index
            If newNodeIndex <> oldNodeIndex Or toolTip1.GetToolTip(TreeBB) <> currentNode.Text Then
                oldNodeIndex = newNodeIndex
                ' The tooltip is reset only when the node under the mouse changes: its index (per
                ' parent) or its text differs.
                If Not toolTip1 Is Nothing And toolTip1.Active Then
                    toolTip1.Active = False
                End If
                toolTip1.SetToolTip(TreeBB, currentNode.Text.ToString())
                toolTip1.Active = True
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Keeps namer filling the rest of DgBB with the same offsets TreeIzm uses: 355 while ed_izm
    ''' shows and 305 while it is hidden. Nothing is resized while DgBB has no current row.
    ''' </summary>
    Private Sub DgBB_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgBB.SizeChanged
        If Not DgBB.CurrentRow Is Nothing Then
            If DgBB.Columns.Item("ed_izm").Visible Then
                DgBB.Columns.Item("namer").Width = DgBB.Width - 355
            Else
                DgBB.Columns.Item("namer").Width = DgBB.Width - 305
            End If
        End If
    End Sub
    Private Sub DgP_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgP.SizeChanged
        ' The svod style exists only after MakeDG has run, so resizes before that are skipped.
        If Not DgP.TableStyles("svod") Is Nothing Then
            DgP.TableStyles("svod").GridColumnStyles("o_name").Width = DgP.Width - 450
        End If
    End Sub
    Private Sub ListBB_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBB.SizeChanged
        ' ListBB has a column only after TreeIzm has filled it.
        If ListBB.Columns.Count > 0 Then
            ListBB.Columns(0).Width = ListBB.Width - 4
        End If
    End Sub

    ''' <summary>
    ''' Writes a new local estimate file. The folder is the text of the nearest node tagged P, at
    ''' most three levels above frmM.TreeDB's selection, and its info.x (read with the dsFol schema)
    ''' registers every estimate. The sheet's lines come from all rows of DgP's view, ticked or not,
    ''' grouped into sections by the same loop as the insertion in TBarBB_ButtonClick. The sheet's
    ''' header row and its info.x row both get the sums of the non-section lines. A node for the
    ''' sheet goes into frmM's tree, or under newObNode for an object sheet.
    ''' </summary>
    Private Sub Create_LS(ByVal t_text As String, ByVal t_o As String, ByVal t_ls As String)
        Dim newRow As DataRow
        Dim vRow As DataRowView
        Dim NewDs, ds As DataSet
        Dim vDv, ivDv As DataView
        Dim standalone As Boolean
        Dim nN As Short
        Dim folder As String
        Dim nam_Ob As String
        Dim newLsNode As New TreeNode

        ds = New DataSet()
        ' A "ЁЁ" prefix on t_o marks a call from Create_OS: the rest of t_o is the object number,
        ' the file is named n.<object> and the node goes under newObNode. Otherwise the files are
        ' named n.0 and t_o is used only in the number. Example: t_o ЁЁ7 gives files 1.7, 2.7 and
        ' so on; t_o 15 gives 1.0, 2.0 and so on.
        If Mid(t_o, 1, 2) = "ЁЁ" Then
            nam_Ob = Mid(t_o, 3)
            standalone = False
        Else
            nam_Ob = t_o
            standalone = True
        End If

        Dim nNode As TreeNode = frmM.TreeDB.SelectedNode
        ds.ReadXmlSchema(sPath & "\dsFol.xsd")
        folder = ""
        ' Walks up from the selected node to the first ancestor tagged P; folder stays empty if
        ' none is found within three levels.
        If nNode.Tag = "P" Then
            folder = nNode.Text
        ElseIf nNode.Parent.Tag = "P" Then
            folder = nNode.Parent.Text
        ElseIf nNode.Parent.Parent.Tag = "P" Then
            folder = nNode.Parent.Parent.Text
        ElseIf nNode.Parent.Parent.Parent.Tag = "P" Then
            folder = nNode.Parent.Parent.Parent.Text
        End If
        ' The folder's info.x is loaded into ds so a row can be added and the file written back at
        ' the end.
        ReadXmlFile(ds, smPath & "\" & folder & "\info.x")
        newLsNode.Text = t_text
        nN = 1
        Try
            If standalone Then
                ' nN is the first number that has no file yet. Example: if 1.0 and 2.0 exist, nN
                ' becomes 3.
                While System.IO.File.Exists(smPath & "\" & folder & "\" & nN.ToString() & ".0")
                    nN += 1
                End While
            Else
                While System.IO.File.Exists(smPath & "\" & folder & "\" & nN.ToString() & "." & nam_Ob)
                    nN += 1
                End While
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
        NewDs = New DataSet()
        NewDs.ReadXmlSchema(sPath & "\dsLsm.xsd")
        newRow = NewDs.Tables(0).NewRow()
        ' Nomer is t_ls as two digits, a slash and the object, so t_ls 3 with nam_Ob 15 gives
        ' 03/15.
        newRow.Item("Nomer") = Format(Val(t_ls), "00") & "/" & nam_Ob
        newRow.Item("Naim") = newLsNode.Text
        newRow.Item("Vid") = 0
        newRow.Item("S1") = 0
        newRow.Item("S2") = 0
        ' R takes Val of nGur from its fifth character on, and G takes Val of its first four
        ' characters.
        newRow.Item("R") = Val(Mid(nGur, 5))
        newRow.Item("G") = Val(Mid(nGur, 1, 4))
        NewDs.Tables(0).Rows.Add(newRow)
        ' The node tag, L plus nN, matches the file number.
        newLsNode.Tag = "L" & nN.ToString()
        If standalone Then
            newLsNode.ImageIndex = 2
            newLsNode.SelectedImageIndex = 5
            ' The node goes under the same P ancestor the folder name came from.
            If nNode.Tag = "P" Then
                nNode.Nodes.Add(newLsNode)
            ElseIf nNode.Parent.Tag = "P" Then
                nNode.Parent.Nodes.Add(newLsNode)
            ElseIf nNode.Parent.Parent.Tag = "P" Then
                nNode.Parent.Parent.Nodes.Add(newLsNode)
            Else
                nNode.Parent.Parent.Parent.Nodes.Add(newLsNode)
            End If
        Else
            newLsNode.ImageIndex = 3
            newLsNode.SelectedImageIndex = 10
            newObNode.Nodes.Add(newLsNode)
        End If
        Dim j As Integer
        Dim nR As Byte
        Dim ik As Short
        Dim razd_flag As Boolean
        Dim kod_raz As Integer
        j = 1
        ' Lines are added through a view over the new sheet's "sm" table; items are numbered by j
        ' from 1, and sections from 1 because nR is raised before each one.
        ivDv = New DataView(NewDs.Tables("sm"))
        ' DgP's view is sorted by kod2 and kod3 for the section loop, and the sort stays on that
        ' view, so DgP shows the same order afterwards.
        vDv = DgP.DataSource
        vDv.Sort = "kod2,kod3"
        If vDv.Count > 0 Then
            nR = 0
            kod_raz = 101
            razd_flag = True
            For ik = 0 To vDv.Count - 1
                ' The section rules match the insertion loop: a header or a new kod2 opens section
                ' nR, and a lone header gets one line with suffix 01 before the next section or
                ' after the loop.
                If vDv(ik)("kod3") = 0 Or kod_raz <> vDv(ik)("kod2") Then
                    If Not razd_flag Then
                        vRow = ivDv.AddNew
                        vRow.BeginEdit()
                        vRow("m") = 1
                        vRow("R") = nR
                        vRow("nom") = j
                        j += 1
                        vRow("p") = Mid(vDv(ik - 1)("obosn"), 1, 9) & "01"
                        vRow("n") = vDv(ik - 1)("o_name")
                        vRow("k") = vDv(ik - 1)("objem")
                        vRow("izm") = vDv(ik - 1)("ed_izm")
                        vRow("e1") = vDv(ik - 1)("e_bVsego")
                        vRow("e2") = vDv(ik - 1)("e_Vsego")
                        vRow("s1") = CLng(Math.Round(vDv(ik - 1)("e_bVsego") * vDv(ik - 1)("objem"), 0))
                        vRow("s2") = CLng(Math.Round(vDv(ik - 1)("e_Vsego") * vDv(ik - 1)("objem"), 0))
                        vRow.EndEdit()
                        razd_flag = True
                    End If
                    kod_raz = vDv(ik)("kod2")
                    nR += 1
                    vRow = ivDv.AddNew
                    vRow.BeginEdit()
                    vRow("m") = 6
                    vRow("R") = nR
                    vRow("p") = "Раздел №" & nR
                    vRow("n") = vDv(ik)("o_name")
                    vRow("izm") = ""
                    vRow.EndEdit()
                    razd_flag = False
                    If vDv(ik)("kod3") <> 0 Then
                        vRow = ivDv.AddNew
                        vRow.BeginEdit()
                        vRow("m") = 1
                        vRow("R") = nR
                        vRow("nom") = j
                        j += 1
                        vRow("p") = vDv(ik)("obosn")
                        vRow("n") = vDv(ik)("o_name")
                        vRow("k") = vDv(ik)("objem")
                        vRow("izm") = vDv(ik)("ed_izm")
                        vRow("e1") = vDv(ik)("e_bVsego")
                        vRow("e2") = vDv(ik)("e_Vsego")
                        vRow("s1") = CLng(Math.Round(vDv(ik)("e_bVsego") * vDv(ik)("objem"), 0))
                        vRow("s2") = CLng(Math.Round(vDv(ik)("e_Vsego") * vDv(ik)("objem"), 0))
                        vRow.EndEdit()
                        razd_flag = True
                    End If
                Else
                    vRow = ivDv.AddNew
                    vRow.BeginEdit()
                    vRow("m") = 1
                    vRow("R") = nR
                    vRow("nom") = j
                    j += 1
                    vRow("p") = vDv(ik)("obosn")
                    vRow("n") = vDv(ik)("o_name")
                    vRow("k") = vDv(ik)("objem")
                    vRow("izm") = vDv(ik)("ed_izm")
                    vRow("e1") = vDv(ik)("e_bVsego")
                    vRow("e2") = vDv(ik)("e_Vsego")
                    vRow("s1") = CLng(Math.Round(vDv(ik)("e_bVsego") * vDv(ik)("objem"), 0))
                    vRow("s2") = CLng(Math.Round(vDv(ik)("e_Vsego") * vDv(ik)("objem"), 0))
                    vRow.EndEdit()
                    razd_flag = True
                End If
            Next ik
            If Not razd_flag Then
                vRow = ivDv.AddNew
                vRow.BeginEdit()
                vRow("m") = 1
                vRow("R") = nR
                vRow("nom") = j
                j += 1
                vRow("p") = Mid(vDv(vDv.Count - 1)("obosn"), 1, 9) & "01"
                vRow("n") = vDv(vDv.Count - 1)("o_name")
                vRow("k") = vDv(vDv.Count - 1)("objem")
                vRow("izm") = vDv(vDv.Count - 1)("ed_izm")
                vRow("e1") = vDv(vDv.Count - 1)("e_bVsego")
                vRow("e2") = vDv(vDv.Count - 1)("e_Vsego")
                vRow("s1") = CLng(Math.Round(vDv(vDv.Count - 1)("e_bVsego") * vDv(vDv.Count - 1)("objem"), 0))
                vRow("s2") = CLng(Math.Round(vDv(vDv.Count - 1)("e_Vsego") * vDv(vDv.Count - 1)("objem"), 0))
                vRow.EndEdit()
            End If
        End If
        ' The info.x row records the file: Ext 0 and Tip 0 for a standalone sheet, or the object
        ' number as Ext and Tip 2 for an object sheet; Create_OS later selects Tip 2 rows by Ext.
        newRow = ds.Tables(0).NewRow()
        newRow.Item("Folder") = folder
        newRow.Item("Nomer") = nN
        If standalone Then
            newRow.Item("Ext") = 0
            newRow.Item("Tip") = 0
        Else
            ' CShort needs nam_Ob to be numeric, as the object number Create_OS passes is.
            newRow.Item("Ext") = CShort(nam_Ob)
            newRow.Item("Tip") = 2
        End If
        newRow.Item("Vid") = 0
        ' The sums cover lines only (m<>6). With no lines, Compute returns DBNull, whose text is
        ' empty, so 0 is stored. Example: lines of 3751 and 1200 give 4951 in both the sheet
        ' header and info.x.
        Dim wSu As Object = NewDs.Tables("sm").Compute("Sum(S1)", "m<>6")
        NewDs.Tables(0).Rows(0).Item("S1") = IIf(wSu.ToString() <> "", wSu.ToString(), 0)
        newRow.Item("S1") = IIf(wSu.ToString() <> "", wSu.ToString(), 0)
        wSu = NewDs.Tables("sm").Compute("Sum(S2)", "m<>6")
        NewDs.Tables(0).Rows(0).Item("S2") = IIf(wSu.ToString() <> "", wSu.ToString(), 0)
        newRow.Item("S2") = IIf(wSu.ToString() <> "", wSu.ToString(), 0)
        newRow.Item("Naim") = newLsNode.Text
        newRow.Item("Nomm") = Format(Val(t_ls), "00") & "/" & nam_Ob
        newRow.Item("R") = Val(Mid(nGur, 5))
        newRow.Item("G") = Val(Mid(nGur, 1, 4))
        ds.Tables(0).Rows.Add(newRow)
        WriteXmlFile(ds, smPath & "\" & folder & "\info.x")
        NewDs.AcceptChanges()
        If standalone Then
            WriteXmlFile(NewDs, smPath & "\" & folder & "\" & nN.ToString() & ".0")
        Else
            WriteXmlFile(NewDs, smPath & "\" & folder & "\" & nN.ToString() & "." & nam_Ob)
        End If
    End Sub

    ''' <summary>
    ''' Creates an object's documents from the DgBB rows with non-zero Vsego, taken in nomer order,
    ''' and does nothing when no row qualifies; t_ob must be numeric. It registers the object in
    ''' info.x, then for each row refills mdtP with the analogues for kod0 t_ob and kod1 the row's
    ''' nomer and calls Create_LS, which reads them through DgP's view over mdtP. Finally it rereads
    ''' info.x to find those sheets and writes an object file, nOb.O, listing each sheet with its
    ''' sums.
    ''' </summary>
    Private Sub Create_OS(ByVal t_ob As String)
        Dim newRow As DataRow
        Dim ds As DataSet
        Dim vDv As DataView
        Dim folder As String
        ds = New DataSet()
        ' A separate view leaves DgBB's own view and its order untouched.
        vDv = New DataView(mdtBB)
        vDv.RowFilter = "Vsego<>'0'"
        vDv.Sort = "nomer"
        If vDv.Count > 0 Then
            ' The progress bar steps once per sheet.
            pBar.Visible = True
            pBar.Minimum = 1
            pBar.Maximum = vDv.Count
            pBar.Step = 1
            ' newObNode must exist before the loop because Create_LS attaches each object sheet to
            ' it; it joins frmM's tree after the loop.
            newObNode = New System.Windows.Forms.TreeNode()
            Dim X_nLs, nI As Short
            Dim nOb As Short
            Dim nNode As TreeNode = frmM.TreeDB.SelectedNode
            Dim ts As TreeNode = TreeBB.SelectedNode
            ds.ReadXmlSchema(sPath & "\dsFol.xsd")
            folder = ""
            If nNode.Tag = "P" Then
                folder = nNode.Text
            ElseIf nNode.Parent.Tag = "P" Then
                folder = nNode.Parent.Text
            ElseIf nNode.Parent.Parent.Tag = "P" Then
                folder = nNode.Parent.Parent.Text
            ElseIf nNode.Parent.Parent.Parent.Tag = "P" Then
                folder = nNode.Parent.Parent.Parent.Text
            End If
            ReadXmlFile(ds, smPath & "\" & folder & "\info.x")
            ' Object files are numbered from the object code upward. The first number no "n.O*"
            ' (an object, or one in a стройка) holds wins, and t_ob must be numeric.
            nOb = CShort(t_ob)
            Try
                While Dir$(smPath & "\" & folder & "\" & nOb.ToString() & ".O*") <> ""
                    nOb += 1
                End While
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
            ' The object's own info.x row has Tip 1 and Ext 0, is numbered nOb and is named after
            ' the selected tree node.
            newRow = ds.Tables(0).NewRow()
            newRow.Item("Folder") = folder
            newRow.Item("Nomer") = nOb
            newRow.Item("Ext") = 0
            newRow.Item("Tip") = 1
            newRow.Item("Vid") = 0
            newRow.Item("Naim") = ts.Text
            newRow.Item("Nomm") = t_ob
            newRow.Item("R") = Val(Mid(nGur, 5))
            newRow.Item("G") = Val(Mid(nGur, 1, 4))
            ds.Tables(0).Rows.Add(newRow)
            WriteXmlFile(ds, smPath & "\" & folder & "\info.x")
            ' ds is emptied after the write and refilled from info.x once the sheets exist.
            ds.Clear()
            newObNode.Tag = "O" & nOb.ToString()
            newObNode.Text = ts.Text
            newObNode.ImageIndex = 1
            newObNode.SelectedImageIndex = 9
            ' Order matters here: mdtP must be refilled before each Create_LS call, because the
            ' sheet takes its lines from DgP's view over mdtP.
            For nI = 0 To vDv.Count - 1
                mdtP.Clear()
                modaPA.SelectCommand.Parameters(0).Value = t_ob
                modaPA.SelectCommand.Parameters(1).Value = vDv(nI)("nomer")
                modaPA.Fill(mdtP)
                RC.MSmNewR_Click(mdtP, "")
                Create_LS(CStr(vDv(nI)("namer")), "ЁЁ" & nOb, CStr(vDv(nI)("nomer"))) ' the sheets belong to object nOb (t_ob when that number is free)
                pBar.PerformStep()
            Next nI
            If nNode.Tag = "P" Then
                nNode.Nodes.Add(newObNode)
            ElseIf nNode.Parent.Tag = "P" Then
                nNode.Parent.Nodes.Add(newObNode)
            ElseIf nNode.Parent.Parent.Tag = "P" Then
                nNode.Parent.Parent.Nodes.Add(newObNode)
            Else
                nNode.Parent.Parent.Parent.Nodes.Add(newObNode)
            End If
            ' After the loop, mdtP is refilled for kod1 1 of this object, and that is what DgP
            ' then shows.
            mdtP.Clear()
            modaPA.SelectCommand.Parameters(0).Value = t_ob
            modaPA.SelectCommand.Parameters(1).Value = 1
            modaPA.Fill(mdtP)
            RC.MSmNewR_Click(mdtP, "")
            Dim NewDs As DataSet
            NewDs = New DataSet()
            ' The object file uses the dsOsm schema: a header row in table 0, one dn row with zero
            ' sums, and one OsmStroki line per sheet.
            NewDs.ReadXmlSchema(sPath & "\dsOsm.xsd")
            newRow = NewDs.Tables(0).NewRow()
            newRow.Item("Shifr") = t_ob
            newRow.Item("Nomer") = t_ob
            newRow.Item("Naim") = ts.Text
            newRow.Item("R") = Val(Mid(nGur, 5))
            newRow.Item("G") = Val(Mid(nGur, 1, 4))
            NewDs.Tables(0).Rows.Add(newRow)
            newRow = NewDs.Tables("dn").NewRow()
            newRow.Item("k") = 0
            newRow.Item("n") = "Отсутствует"
            newRow.Item("pr") = 0
            newRow.Item("s1") = 0
            newRow.Item("s2") = 0
            NewDs.Tables("dn").Rows.Add(newRow)
            ' This relies on ReadXmlFile refilling ds from info.x, which picks up the rows each
            ' Create_LS call just added.
            ReadXmlFile(ds, smPath & "\" & folder & "\info.x")
            Dim ivDv As New DataView(ds.Tables(0))
            ' Selects this object's sheets, for example Tip=2 and Ext=7 for object 7; their lines
            ' are numbered from 1 in info.x order.
            ivDv.RowFilter = "Tip=2 and Ext=" & nOb
            nI = 1
            For X_nLs = 0 To ivDv.Count - 1
                newRow = NewDs.Tables("OsmStroki").NewRow()
                newRow.Item("nom") = nI
                nI += 1
                newRow.Item("Nomer") = ivDv(X_nLs)("Nomer")
                newRow.Item("Nomm") = ivDv(X_nLs)("Nomm")
                newRow.Item("Naim") = ivDv(X_nLs)("Naim")
                newRow.Item("Vid") = ivDv(X_nLs)("Vid")
                ' Vid picks the sum pair: 0 fills SumSMR, 1 fills SumOB and 2 fills SumPR.
                ' Create_LS writes Vid 0, so new sheets land in SumSMR.
                If ivDv(X_nLs)("Vid") = 0 Then
                    newRow.Item("SumSMR1") = ivDv(X_nLs)("S1")
                    newRow.Item("SumSMR2") = ivDv(X_nLs)("S2")
                ElseIf ivDv(X_nLs)("Vid") = 1 Then
                    newRow.Item("SumOB1") = ivDv(X_nLs)("S1")
                    newRow.Item("SumOB2") = ivDv(X_nLs)("S2")
                ElseIf ivDv(X_nLs)("Vid") = 2 Then
                    newRow.Item("SumPR1") = ivDv(X_nLs)("S1")
                    newRow.Item("SumPR2") = ivDv(X_nLs)("S2")
                End If
                newRow.Item("Tip") = ivDv(X_nLs)("Tip")
                NewDs.Tables("OsmStroki").Rows.Add(newRow)
            Next X_nLs
            ' The object file is named nOb.O and saved in the same folder.
            WriteXmlFile(NewDs, smPath & "\" & folder & "\" & nOb.ToString() & ".O")
            pBar.Visible = False
        End If
    End Sub

    Private Sub Tex_Find(ByVal seln As System.Windows.Forms.TreeNode)
        BtnSb.Enabled = True
        sbPath = ""
        If Mid(seln.Tag, 1, 1) = "P" Then
            BtnSb.Enabled = False
        Else
            If Mid(seln.Tag, 1, 1) = "H" Or Mid(seln.Tag, 1, 1) = "A" Or Mid(seln.Tag, 1, 1) = "B" Then
                BtnSb.Enabled = False

            Else
                If Mid(seln.Tag, 1, 1) = "S" Then
                    If seln.Parent.Parent.Tag <> "P1" Then
                        sbPath = sbPath & Mid(seln.Parent.Tag, 2) & "_" & Mid(seln.Tag, 2) & ".htm"
                        BtnSb.ToolTipText = Mid(seln.Tag, 2) & "-" & seln.Text
                    Else
                        BtnSb.Enabled = False
                    End If

                ElseIf Mid(seln.Tag, 1, 1) = "O" Then
                    ' For O, R and T nodes the same H and S ancestors are found higher up: two and
                    ' one levels above O, three and two above R, and four and three above T.
                    If seln.Parent.Parent.Parent.Tag <> "P1" Then
                        sbPath = sbPath & Mid(seln.Parent.Parent.Tag, 2) & "_" & Mid(seln.Parent.Tag, 2) & ".htm"
                        BtnSb.ToolTipText = Mid(seln.Parent.Tag, 2) & "-" & seln.Parent.Text
                    Else
                        BtnSb.Enabled = False
                    End If
                ElseIf Mid(seln.Tag, 1, 1) = "R" Then
                    If seln.Parent.Parent.Parent.Parent.Tag <> "P1" Then
                        sbPath = sbPath & Mid(seln.Parent.Parent.Parent.Tag, 2) & "_" & Mid(seln.Parent.Parent.Tag, 2) & ".htm"
                        BtnSb.ToolTipText = Mid(seln.Parent.Parent.Tag, 2) & "-" & seln.Parent.Parent.Text
                    Else
                        BtnSb.Enabled = False
                    End If
                ElseIf seln.Parent.Tag = "P1" Then
                    BtnSb.Enabled = False
                Else
                    ' A leaf under a B node belongs to part I, which has no page.
                    If Mid(seln.Parent.Tag, 1, 1) <> "B" Then
                        sbPath = sbPath & Mid(seln.Parent.Parent.Parent.Parent.Tag, 2) & "_" & Mid(seln.Parent.Parent.Parent.Tag, 2) & ".htm"
                        BtnSb.ToolTipText = Mid(seln.Parent.Parent.Parent.Tag, 2) & "-" & seln.Parent.Parent.Parent.Text
                    Else
                        BtnSb.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub

End Class
