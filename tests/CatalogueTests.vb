Imports System.Globalization

''' <summary>
''' J22, J23, J27, J28: the catalogue ТСН-2001.18 (frmBook), "Занести" into an open local estimate, "Поиск"
''' (frmFind) and the autosearch (frmFiltr). Check boxes are clicked on the X display as a person does.
''' </summary>
Public Class CatalogueTests
    ''' <summary>Expands the nodes with the given tags one below the other and returns the last.</summary>
    Private Function Node(ByVal nodes As TreeNodeCollection, ByVal ParamArray tags() As String) As TreeNode
        ' Starts as Nothing, so a call with no tags returns Nothing. Each later tag is looked up
        ' only among the children of the node found for the tag before it.
        Dim n As TreeNode = Nothing
        For Each t In tags
            ' First throws when no node at this level carries the tag, so a wrong path fails the
            ' test right here. Tags are compared as strings, e.g. "P1", then "A1" among P1's
            ' children.
            n = nodes.Cast(Of TreeNode).First(Function(x) CStr(x.Tag) = t)
            ' The next level is read from n.Nodes only after the expand, so children that appear
            ' on expanding are found. BookWhoseDatabaseIsGone relies on this when it expands P3
            ' after the database file is deleted.
            n.Expand()
            nodes = n.Nodes
        Next
        Return n
    End Function

    ''' <summary>
    ''' Only the texts of this level, in display order; deeper levels are not included.
    ''' </summary>
    Private Function Texts(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Private Function Col(ByVal dv As DataView, ByVal name As String) As String()
        ' Convert.ToString with the invariant culture gives decimals with a point, e.g. "93.75",
        ' whatever the current culture. A DBNull cell becomes an empty string, which the tests
        ' then filter out with n <> "".
        Return dv.Cast(Of DataRowView).Select(Function(r) Convert.ToString(r(name), CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>The open local estimate, one "m R nom p n izm k e1 e2 s1 s2" line per row.</summary>
    Private Function Lines(ByVal f As frmMain) As String()
        ' The eleven columns are joined with single spaces, so empty columns leave runs of spaces.
        ' A section row with empty izm through s2 therefore ends in six spaces, as in "Новый
        ' раздел      ".
        Return CType(f.dgvLsm.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) String.Join(" ", {"m", "R", "nom", "p", "n", "izm", "k", "e1", "e2", "s1", "s2"}.Select(Function(c) Convert.ToString(r(c), CultureInfo.InvariantCulture)))).ToArray()
    End Function

    ''' <summary>A left click at a point of a control (in its client coordinates), then the UI settles.</summary>
    Private Sub Click(ByVal c As Func(Of Control), ByVal at As Func(Of Drawing.Rectangle), Optional ByVal times As Integer = 1)
        ' The control and the rectangle are passed as functions so that both are read inside Run
        ' at the moment of the click, not when the caller builds the arguments.
        Dim p As Drawing.Point
        Run(Sub()
                Dim r = at()
                ' Aims at the centre of the rectangle, turned into screen coordinates. For
                ' example, bounds X=10, Y=20, W=40, H=16 give the client point (30, 28) before the
                ' conversion.
                p = c().PointToScreen(New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
            End Sub)
        ' Moves the real pointer and clicks button 1 `times` times through the X display.
        ' WaitForExit makes sure the clicks have been sent before the sleep starts.
        Process.Start("xdotool", "mousemove " & p.X & " " & p.Y & " click --repeat " & times & " 1").WaitForExit()
        Threading.Thread.Sleep(700) ' longer than a double click
        ' Pumps the pending messages so that the click handlers have run before the caller asserts
        ' anything.
        Run(Sub() Application.DoEvents())
    End Sub

    Private Sub TickBook(ByVal row As Integer)
        ' Aims at the first column of the given row of DgP, where the tick box is clicked.
        Click(Function() frmBB.DgP, Function() frmBB.DgP.GetCellBounds(row, 0))
    End Sub

    Private Sub TickFiltr(ByVal row As Integer)
        ' Aims at column 4 of the given row of DgvS. False asks for the cell's full rectangle
        ' rather than one clipped to what is shown.
        Click(Function() frmA.DgvS, Function() frmA.DgvS.GetCellDisplayRectangle(4, row, False))
    End Sub

    Private Function Ticks() As String
        ' One character per row of DgP: "x" where column "vv" reads "True", "." otherwise. For
        ' example, ".xxx..." means rows 1 to 3 of seven are ticked.
        Return String.Join("", Col(frmBB.DgP.DataSource, "vv").Select(Function(v) If(v = "True", "x", ".")))
    End Function

    Private Function FiltrTicks() As String
        ' The same for the autosearch grid, but there column "v" counts as ticked only when it
        ' reads "1".
        Return String.Join("", Col(frmA.DgvS.DataSource, "v").Select(Function(v) If(v = "1", "x", ".")))
    End Function

    ''' <summary>Opens the local estimate with the tag in the first folder.</summary>
    Private Sub Open(ByVal f As frmMain, ByVal tag As String)
        ' The first folder is the top node tagged "P"; the estimate is one of its children.
        f.TreeDB.SelectedNode = Node(f.TreeDB.Nodes, "P", tag)
        Press(f.BtnOpen)
    End Sub

    ''' <summary>Saves (BtnSave) and prints (BtnPrint) the open local estimate: its totals on screen, in its info.x row and in the print.</summary>
    Private Function SavedTotals(ByVal f As frmMain) As String
        ' Saves before printing, so the file and the print both reflect the same state. The print
        ' opens the "Локальная смета" window that is read below.
        Press(f.BtnSave)
        Press(f.BtnPrint)
        Dim ds As New DataSet
        ' The schema is read first so that info.x loads into its columns. Backslashes become
        ' slashes so the path works on this system.
        ds.ReadXmlSchema(sPath.Replace("\", "/") & "/dsFol.xsd")
        ' info.x lies in the folder named after the selected estimate's parent node.
        ds.ReadXml(smPath.Replace("\", "/") & "/" & f.TreeDB.SelectedNode.Parent.Text & "/info.x")
        ' Mid drops the tag's first character, so tag "L2" selects Nomer=2. Index (0) throws if no
        ' Tip=0 row matches.
        Dim r = ds.Tables(0).Select("Tip=0 and Nomer=" & Mid(f.TreeDB.SelectedNode.Tag, 2))(0)
        ' Single throws unless exactly one open form has this title and it holds exactly one grid
        ' named Lsm. Row 0 of that grid holds the printed totals.
        Dim p = Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Локальная смета").Controls.Find("Lsm", True).OfType(Of DataGridView).Single().DataSource.Rows(0)
        ' Three S1/S2 pairs: on screen, saved in info.x and printed. Equal pairs in the asserts
        ' show that all three agree.
        Return String.Join(" ", {f.Sum1.Text, f.Sum2.Text, r("S1"), r("S2"), p("S1"), p("S2")})
    End Function

    <Fact>
    Public Sub BookShowsThePartsDownToTheTablesAndAHeadTicksItsGroup()
        Dim f = Start("Sample")
        Run(Sub()
                Press(f.BtnBook)
                Dim b = frmBB
                Assert.Equal({"I - Объекты аналоги", "II - Комплексы работ", "III - Виды работ"}, Texts(b.TreeBB.Nodes))
                b.TreeBB.SelectedNode = Node(b.TreeBB.Nodes, "P3")
                Assert.Equal({"Земляные работы", "Бетонные работы"}, b.ListBB.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            End Sub)
        ' A double click (times 2) on the left 40×16 pixels of the second item opens "Бетонные
        ' работы", which moves the tree selection to P3 H2.
        Click(Function() frmBB.ListBB, Function() New Drawing.Rectangle(frmBB.ListBB.Items(1).Bounds.Location, New Drawing.Size(40, 16)), 2)
        Run(Sub()
                Dim b = frmBB
                Assert.Equal("P3 H2", Path(b.TreeBB.SelectedNode))
                Assert.Equal({"Фундаменты"}, b.ListBB.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                b.TreeBB.SelectedNode = Node(b.TreeBB.Nodes, "P2", "H1", "S1", "O1", "R1", "T2")
                Assert.Equal({"2.1-1-2-1"}, Col(b.DgBB.DataSource, "obosn"))
                Assert.False(b.DgP.Visible)
                b.TreeBB.SelectedNode = Node(b.TreeBB.Nodes, "P3", "H1", "S1", "O1", "R1", "T1")
                Assert.Equal({"3.1-1-1-1", "3.1-1-1-2"}, Col(b.DgBB.DataSource, "obosn"))
                b.TreeBB.SelectedNode = Node(b.TreeBB.Nodes, "P1", "A1", "B1", "T5")
                ' The third sheet is priced "0" and stays hidden; the first sheet's positions show below.
                Assert.Equal({"1.00501", "1.00502"}, Col(b.DgBB.DataSource, "obosn"))
                Assert.True(b.DgP.Visible)
                ' These seven rows are the rows that TickBook and Ticks index, from 0 to 6.
                Assert.Equal({"1.005010100", "1.005010200", "1.005010201", "1.005010202", "1.005010300", "1.005010301", "1.005010302"}, Col(b.DgP.DataSource, "obosn"))
            End Sub)
        ' Ticking head 1.005010200 ticks its details 201 and 202 as well, which gives ".xxx...".
        TickBook(1)
        Run(Sub() Assert.Equal(".xxx...", Ticks()))
    End Sub

    <Fact>
    Public Sub BookTicksAHeadWithItsLastDetailAndUnticksItWithAnyAndAClickTogglesOnce()
        Start("Sample")
        Run(Sub()
                Press(frmM.BtnBook)
                frmBB.TreeBB.SelectedNode = Node(frmBB.TreeBB.Nodes, "P1", "A1", "B1", "T5")
            End Sub)
        ' A detail ticked alone leaves its head unticked.
        TickBook(2)
        Run(Sub() Assert.Equal("..x....", Ticks()))
        ' Once the last detail, row 3, is also ticked, the head in row 1 is ticked too.
        TickBook(3)
        Run(Sub() Assert.Equal(".xxx...", Ticks()))
        ' Unticking any one detail unticks the head; only row 3 stays ticked.
        TickBook(2)
        Run(Sub() Assert.Equal("...x...", Ticks()))
        ' Two clicks with the 700 ms wait between them are two separate toggles, so row 4 ends as
        ' it began.
        TickBook(4)
        TickBook(4)
        Run(Sub() Assert.Equal("...x...", Ticks()))
    End Sub

    <Fact>
    Public Sub BookInsertsTheTickedPositionsAsSectionsIntoTheOpenEstimate()
        Dim f = Start("Sample")
        Run(Sub()
                Open(f, "L2")
                Press(f.BtnBook)
                frmBB.TreeBB.SelectedNode = Node(frmBB.TreeBB.Nodes, "P1", "A1", "B1", "T5")
            End Sub)
        TickBook(0) ' a head with no details: a section and the head as its position "...01"
        TickBook(3) ' a detail alone: a section named after it
        ' The reply is queued before the press so that the message box the insert opens is
        ' answered with OK.
        Expect(Reply(DialogResult.OK))
        Run(Sub() Press(frmBB.BtnInsBB))
        Run(Sub()
                Assert.Equal({"Вставка: Вставка завершена!"}, Seen)
                ' 6200 × 12.5 = 77500, and 77500 × 7.5 = 581250. Likewise 600 × 105 = 63000, and
                ' 63000 × 7.5 = 472500.
                Assert.Equal({"6 1  Раздел №1 Новый раздел      ",
                              "6 2  Раздел №2 Земляные работы      ",
                              "1 2 1 1.005010101 Земляные работы м3 6200 12.5 93.75 77500 581250",
                              "6 3  Раздел №3 Фундаменты столбчатые      ",
                              "1 3 2 1.005010202 Фундаменты столбчатые м3 600 105 787.5 63000 472500"}, Lines(f))
                ' 77500 + 63000 = 140500 and 581250 + 472500 = 1053750, the same on screen, in
                ' info.x and in the print.
                Assert.Equal("140500 1053750 140500 1053750 140500 1053750", SavedTotals(f))
                ' Again from the first row: the positions go after the last one, so the others keep their numbers.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 0)
                Expect(Reply(DialogResult.OK))
                Press(frmBB.BtnInsBB)
            End Sub)
        ' Section rows have an empty nom and are filtered out. The four positions are numbered 1
        ' to 4 with no gap.
        Run(Sub() Assert.Equal({"1", "2", "3", "4"}, Col(f.dgvLsm.DataSource, "nom").Where(Function(n) n <> "")))
        ' A part II row from the grid's empty last line goes below the last line.
        Expect(Reply(DialogResult.OK))
        Run(Sub()
                frmBB.TreeBB.SelectedNode = Node(frmBB.TreeBB.Nodes, "P2", "H1", "S1", "O1", "R1", "T2")
                ' RowCount - 1 is the grid's empty new-row line.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, f.dgvLsm.RowCount - 1)
                Press(frmBB.BtnInsBB)
                ' The part II position gets number 5 after the four already there and lands in the
                ' last line.
                Assert.StartsWith("1 5 5 2.1-1-2-1 ", Lines(f).Last())
            End Sub)
    End Sub

    <Fact>
    Public Sub BookWhoseDatabaseIsGoneRevisitsAnEmptiedNodeAndInsertsNothing()
        Dim f = Start("Sample")
        Run(Sub()
                Press(f.BtnBook)
                Dim b = frmBB
                ' Expands part II down to R1 while the database still exists, so that its tables
                ' are already loaded.
                Node(b.TreeBB.Nodes, "P2", "H1", "S1", "O1", "R1")
                ' Deletes the catalogue database file; later expands and inserts must cope without
                ' it.
                IO.File.Delete(mbPath.Replace("\", "/"))
                Node(b.TreeBB.Nodes, "P3") ' its level loads nothing now
                b.TreeBB.SelectedNode = b.TreeBB.Nodes(2)
                ' Returns to a table that was loaded before the deletion. Its positions can no
                ' longer be read.
                b.TreeBB.SelectedNode = Node(b.TreeBB.Nodes, "P2", "H1", "S1", "O1", "R1", "T2") ' no positions
                Press(b.BtnInsBB)
                ' P3 gained no children after the database was gone.
                Assert.Equal(0, b.TreeBB.Nodes(2).Nodes.Count)
            End Sub)
        ' The failed loads and the insert opened no message box.
        Assert.Empty(Seen)
    End Sub

    <Fact>
    Public Sub AutosearchInsertsATickedChapterIntoTheOpenEstimate()
        Dim f = Start("Book")
        Run(Sub()
                Open(f, "L1")
                ' The estimate's row 1 is made current before opening the autosearch, which starts
                ' at that position.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 1)
                Press(f.BtnFiltr)
                ' Moving from the position leaf to its parent chapter lists all of that chapter's
                ' positions.
                frmA.TreeS.SelectedNode = frmA.TreeS.SelectedNode.Parent
            End Sub)
        ' Row 0 is head 1.005010200. Ticking it ticks its details too, as the later test shows
        ' with "xxx..".
        TickFiltr(0)
        Expect(Reply(DialogResult.OK))
        Run(Sub() frmA.BtnIns.PerformClick())
        Run(Sub()
                Assert.Equal({"Вставка: Вставка завершена!"}, Seen)
                ' 108000 + 108000 + 63000 = 279000 and 810000 + 810000 + 472500 = 2092500, the
                ' totals checked next.
                Assert.Equal({"6 1  Раздел №1 Фундаменты      ",
                              "1 1 1 1.005010201 Фундаменты ленточные м3 1200 90 675 108000 810000",
                              "6 2  Раздел №2 Фундаменты      ",
                              "1 2 2 1.005010201 Фундаменты ленточные м3 1200 90 675 108000 810000",
                              "1 2 3 1.005010202 Фундаменты столбчатые м3 600 105 787.5 63000 472500"}, Lines(f))
                Assert.Equal("279000 2092500 279000 2092500 279000 2092500", SavedTotals(f))
                ' Closes the print window so that the next SavedTotals finds only one window with
                ' this title.
                Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Локальная смета").Close()
            End Sub)
        TickFiltr(0) ' nothing ticked, on the grid's empty last line
        Expect(Reply(DialogResult.OK))
        Run(Sub()
                ' Nothing is ticked, so the insert below has nothing to add.
                Assert.Equal(".....", FiltrTicks())
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 5)
                frmA.BtnIns.PerformClick()
                Assert.Equal(5, f.dgvLsm.CurrentCell.RowIndex)
                Assert.Equal({"1", "2", "3"}, Col(f.dgvLsm.DataSource, "nom").Where(Function(n) n <> "")) ' the lines keep their numbers
            End Sub)
    End Sub

    <Fact>
    Public Sub FindLooksUpByCodeAndByWordsAndShowsThePositionInTheBook()
        Start("Sample")
        Run(Sub()
                Press(frmM.BtnBook)
                Press(frmBB.BtnFindBB)
                Dim ff = frmFindBB
                ' A code search for "2.1-1" finds three positions.
                ff.RbKod.Checked = True
                ff.TFind.Text = "2.1-1"
                ff.BtnFind.PerformClick()
                Assert.Equal("Найдено: 3", ff.LCount.Text)
                ' Shows the second result: the book jumps to its table and makes its row current.
                ff.DgvF.CurrentCell = ff.DgvF(0, 1)
                ff.BtnShow.PerformClick()
                Assert.Equal("P2 H1 S1 O1 R1 T1", Path(frmBB.TreeBB.SelectedNode))
                Assert.Equal("2.1-1-1-2", frmBB.DgBB.CurrentRow.Cells("obosn").Value)
                ff.RbNaim.Checked = True
                ' A word search is matched regardless of word order and case.
                ff.TFind.Text = "засыпка КОТЛОВАН"
                ff.BtnFind.PerformClick()
                Assert.Equal({"2.1-1-2-1"}, Col(CType(ff.DgvF.DataSource, DataTable).DefaultView, "obosn"))
                ff.TFind.Text = "сантехнические"
                ff.BtnFind.PerformClick()
                ff.DgvF.CurrentCell = ff.DgvF(0, 0)
                ff.BtnShow.PerformClick()
                Assert.Equal("P1 A1 B1 T5", Path(frmBB.TreeBB.SelectedNode))
                Assert.Equal("1.00502", frmBB.DgBB.CurrentRow.Cells("obosn").Value)
                Assert.Equal({"1.005020100", "1.005020200", "1.005020201"}, Col(frmBB.DgP.DataSource, "obosn"))
            End Sub)
    End Sub

    Private Function Path(ByVal n As TreeNode) As String
        ' Recurses up to the root, then appends the tags from the top down with spaces, e.g. "P3
        ' H2".
        Return If(n.Parent Is Nothing, "", Path(n.Parent) & " ") & CStr(n.Tag)
    End Function

    <Fact>
    Public Sub AutosearchOpensAtThePositionShowsHidesIndicatorsAndSorts()
        Dim f = Start("Book")
        Run(Sub()
                Open(f, "L1")
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 1)
                ' The menu item MAutoL opens the same autosearch window as BtnFiltr.
                f.MAutoL.PerformClick()
                Dim a = frmA
                Assert.Equal({"Общестроительные работы", "Внутренние сантехнические работы", "Благоустройство территории"}, Texts(a.TreeS.Nodes))
                Assert.Equal({"Земляные работы", "Фундаменты", "Стены"}, Texts(a.TreeS.Nodes(0).Nodes))
                Assert.Equal({"Стены наружные", "Стены внутренние", "Стены из блоков"}, Texts(a.TreeS.Nodes(0).Nodes(2).Nodes))
                ' The autosearch opens at the leaf for the current estimate row, and that position
                ' is the current grid row.
                Assert.Equal("L1 R2 p1", Path(a.TreeS.SelectedNode))
                Assert.Equal({"1.005010201", "1.007010201"}, Col(a.DgvS.DataSource, "sh"))
                Assert.Equal("1.005010201", a.DgvS.CurrentRow.Cells("sh").Value)
                a.TreeS.SelectedNode = a.TreeS.SelectedNode.Parent
                Assert.Equal({"1.005010200", "1.005010201", "1.005010202", "1.007010200", "1.007010201"}, Col(a.DgvS.DataSource, "sh"))
                a.MSort2.PerformClick()
                ' MSort2 puts the 1.007 group before the 1.005 group.
                Assert.Equal({"1.007010200", "1.007010201", "1.005010200", "1.005010201", "1.005010202"}, Col(a.DgvS.DataSource, "sh"))
                a.BtnPM.PerformClick()
                ' After BtnPM, only the rows ending in "00" remain.
                Assert.Equal({"1.007010200", "1.005010200"}, Col(a.DgvS.DataSource, "sh"))
                a.MSort1.PerformClick()
                ' MSort1 and a second BtnPM bring back all five rows in code order.
                a.BtnPM.PerformClick()
                Assert.Equal({"1.005010200", "1.005010201", "1.005010202", "1.007010200", "1.007010201"}, Col(a.DgvS.DataSource, "sh"))
                a.TreeS.Nodes(1).Expand()
                Assert.Equal({"Отопление", "Водопровод"}, Texts(a.TreeS.Nodes(1).Nodes))
                a.TreeS.Nodes(2).Expand() ' a section without chapters, then reached again
                a.TreeS.SelectedNode = a.TreeS.Nodes(2)
                ' The third section has no chapters, and reselecting it still adds none.
                Assert.Empty(a.TreeS.Nodes(2).Nodes)
            End Sub)
    End Sub

    <Fact>
    Public Sub AutosearchTicksAHeadWithItsOnlyDetailAndUnticksIt()
        Dim f = Start("Book")
        Run(Sub()
                Open(f, "L1")
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 1)
                Press(f.BtnFiltr)
                frmA.TreeS.SelectedNode = frmA.TreeS.SelectedNode.Parent
            End Sub)
        ' Rows 0 to 4 are 200, 201 and 202 of 1.005 and then 200 and 201 of 1.007. Row 4 is its
        ' head's only detail, so head 3 is ticked with it.
        TickFiltr(4)
        Run(Sub() Assert.Equal("...xx", FiltrTicks()))
        ' Unticking the only detail unticks its head; then ticking head 0 ticks its two details.
        TickFiltr(4)
        TickFiltr(0)
        Run(Sub() Assert.Equal("xxx..", FiltrTicks()))
        ' Unticking detail 1 unticks its head, leaving only detail 2 ticked.
        TickFiltr(1)
        Run(Sub() Assert.Equal("..x..", FiltrTicks()))
    End Sub

    <Fact>
    Public Sub AutosearchFromASectionWithoutCatalogueCodesStartsAtTheFirstChapter()
        Dim f = Start("Sample")
        ' Queued before the open, because the autosearch reports at once that the section has no
        ' catalogue codes.
        Expect(Reply(DialogResult.OK))
        Run(Sub()
                Open(f, "L2")
                Press(f.BtnFiltr)
            End Sub)
        Run(Sub()
                Assert.Equal({"Переход в 1 структуру!: Нет исходных данных для автопоиска." & vbCrLf & "Текущий раздел не содержит позиции из ТСН-2001.18"}, Seen)
                ' The chapter has no subsections: its leaf shows the whole chapter of every analog.
                Assert.Equal("L1 R1 p1", Path(frmA.TreeS.SelectedNode))
                Assert.Equal({"1.005010100", "1.007010100"}, Col(frmA.DgvS.DataSource, "sh"))
            End Sub)
    End Sub
End Class
