Imports System.Globalization

''' <summary>J24-J26, J29, J30: estimates made from analogs of the catalogue, their information, pages and comparison.</summary>
Public Class AnalogTests
    ''' <summary>Opens the catalogue and picks the nodes with these tags as a person does: select, then expand.</summary>
    Private Function Book(ByVal f As frmMain, ByVal ParamArray tags() As String) As frmBook
        If frmBB IsNot Nothing AndAlso frmBB.IsDisposed Then frmBB = Nothing ' Start disposes forms without closing them
        ' Pressing BtnBook is what leaves the catalogue form in frmBB, which the walk below and
        ' the return read; clearing a disposed one first keeps the walk off a dead form.
        Press(f.BtnBook)
        Dim n As TreeNode = Nothing
        For Each t In tags
            ' Each tag is looked up among the children of the node picked last, starting at the
            ' roots; First throws when no node carries the tag, so a wrong path fails the test
            ' here.
            n = (If(n Is Nothing, frmBB.TreeBB.Nodes, n.Nodes)).Cast(Of TreeNode).First(Function(x) CStr(x.Tag) = t)
            frmBB.TreeBB.SelectedNode = n
            n.Expand()
        Next
        Return frmBB
    End Function

    ''' <summary>Selects the tree node at this path of texts and opens it (BtnOpen).</summary>
    Private Sub Open(ByVal f As frmMain, ByVal ParamArray texts() As String)
        Dim nodes = f.TreeDB.Nodes
        ' Texts are matched level by level from the roots, the selected node's children becoming
        ' the next level; BtnOpen then acts on the last node selected.
        For Each t In texts
            f.TreeDB.SelectedNode = nodes.Cast(Of TreeNode).First(Function(x) x.Text = t)
            nodes = f.TreeDB.SelectedNode.Nodes
        Next
        Press(f.BtnOpen)
    End Sub

    Private Function Line(ByVal ParamArray values() As Object) As String
        ' The invariant culture writes decimals with a point, so 220.25 and 2500.5 read the same
        ' on any locale, which the expected strings rely on.
        Return String.Join(" ", values.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture)))
    End Function

    Private Function Lines(ByVal t As DataTable, ByVal filter As String, ByVal sort As String, ByVal ParamArray cols() As String) As String()
        ' DataTable.Select filters and sorts the rows; each row becomes its listed columns joined
        ' by spaces, and a DBNull gives an empty item, as in "5 0 1 5  ".
        Return t.Select(filter, sort).Select(Function(r) Line(cols.Select(Function(c) r(c)).ToArray())).ToArray()
    End Function

    ''' <summary>Runs the clicks from the dialog's own loop: no answer is given while an answer runs.</summary>
    Private Sub Later(ByVal d As Form, ByVal a As Action)
        ' BeginInvoke returns at once; the action runs later on the dialog's thread, once its
        ' message loop takes it up after the current handler has returned.
        d.BeginInvoke(a)
    End Sub

    Private Function Report(ByVal title As String) As Form
        ' Single throws unless exactly one open form has this title, so a second viewer left open
        ' with the same name fails the lookup.
        Return Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = title)
    End Function

    Private Function Grid(ByVal f As Form, ByVal name As String) As DataTable
        ' The control is searched for among all descendants; the Stimulsoft stub names each grid
        ' after its table, so a table name reaches the grid bound to it, and (0) throws when none
        ' is found.
        Return CType(CType(f.Controls.Find(name, True)(0), DataGridView).DataSource, DataTable)
    End Function

    <Fact>
    Public Sub LocalEstimateFromAnAnalogSheetAndObjectEstimateFromTheAnalog()
        Dim f = Start("Sample")
        Dim folder As TreeNode = Nothing
        Run(Sub()
                ' The first root is kept so the second block can read the new local estimate and
                ' object, which land as its fourth and fifth children.
                folder = f.TreeDB.Nodes(0)
                f.TreeDB.SelectedNode = folder.Nodes(1).Nodes(0)
                Dim b = Book(f, "P1", "A1", "B1", "T5")
                ' Two confirm-and-done pairs, one for BtnInsBB and one for BtnOS, in the order the
                ' four messages are asserted below.
                Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.OK))
                Press(b.BtnInsBB)
                Press(b.BtnOS)
            End Sub)
        Assert.Equal({"Создание ЛС: Создать новую локальную смету - Общестроительные работы?", "Создание ЛС: Конец операции!",
                      "Создание ОС: Создать сметную документацию для - Жилой дом 9 этажей, кирпичный?", "Создание ОС: Конец операции!"}, Seen)
        Run(Sub()
                Dim ls = folder.Nodes(3), ob = folder.Nodes(4)
                Assert.Equal("Общестроительные работы L1", ls.Text & " " & CStr(ls.Tag))
                Assert.Equal("Жилой дом 9 этажей, кирпичный O5: Общестроительные работы L1, Внутренние сантехнические работы L2",
                             ob.Text & " " & CStr(ob.Tag) & ": " & String.Join(", ", ob.Nodes.Cast(Of TreeNode).Select(Function(x) x.Text & " " & CStr(x.Tag))))
            End Sub)
        Dim dir = Path.Combine(smPath, "Объекты 2015").Replace("\", "/")
        Dim ds As New DataSet
        ' The local estimate made from sheet 1 is stored as "1.0"; its sm rows are sorted by R,
        ' then heads (m=6) ahead of lines within each R, then nom, and a head's code is blanked.
        ds.ReadXml(dir & "/1.0")
        ' A head without details gives one line "…01"; sums are rounded half to even (2 × 220,25 = 440,5 → 440).
        Assert.Equal({"6 1  Земляные работы", "1 1 1.005010101 Земляные работы 6200 77500 581250", "6 2  Фундаменты",
                      "1 2 1.005010201 Фундаменты ленточные 1200 108000 810000", "1 2 1.005010202 Фундаменты столбчатые 600 63000 472500",
                      "6 3  Стены", "1 3 1.005010301 Стены наружные 6000 510000 3825000", "1 3 1.005010302 Стены внутренние 2 440 2500"},
                     ds.Tables("sm").Select("", "R,m DESC,nom").Select(Function(r) Line(r("m"), r("R"), If(r("m") = 6, "", r("p")), r("n"), r("k"), r("s1"), r("s2")).TrimEnd()).ToArray())
        ds = New DataSet
        ds.ReadXml(dir & "/info.x")
        ' Rows read Nomer, Ext, Tip, Nomm, S1 and S2; the local estimate (Tip 0) and sheet 1 of
        ' object 5 (Tip 2, Ext 5) carry the sums of the sheet's lines, e.g.
        ' 77500+108000+63000+510000+440 = 758940. Entries numbered "без номера" are left out by
        ' the filter.
        Assert.Equal({"1 0 0 01/5 758940 5691250", "5 0 1 5  ", "1 5 2 01/5 758940 5691250", "2 5 2 02/5 630000 4725000"},
                     Lines(ds.Tables(0), "Nomm<>'без номера'", "", "Nomer", "Ext", "Tip", "Nomm", "S1", "S2"))
        ds = New DataSet
        ds.ReadXml(dir & "/5.O")
        Assert.Equal("5 Жилой дом 9 этажей, кирпичный", Line(ds.Tables("Osm").Rows(0)("Shifr"), ds.Tables("Osm").Rows(0)("Naim")))
        ' OsmStroki has one line per sheet: its number, the "NN/object" label and SumSMR2, which
        ' equals that sheet's S2 in info.x (5691250 and 4725000).
        Assert.Equal({"1 1 01/5 5691250", "2 2 02/5 4725000"}, Lines(ds.Tables("OsmStroki"), "", "nom", "nom", "Nomer", "Nomm", "SumSMR2"))
        ' Each sheet is saved as "sheet.object", so 1.5 and 2.5 are the sheets of object 5.
        Assert.True(IO.File.Exists(dir & "/1.5") AndAlso IO.File.Exists(dir & "/2.5"))
    End Sub

    <Fact>
    Public Sub ObjectMadeAgainFromTheSameAnalogKeepsItsOwnSheets()
        Dim f = Start("Sample")
        Dim ob As String = ""
        Run(Sub()
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0)
                Dim b = Book(f, "P1", "A1", "B1", "T5")
                Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.OK))
                ' Two presses make two objects from the same analog; the expected "O6: L1, L2"
                ' shows that the second one numbers its sheets from 1 again under its own object.
                Press(b.BtnOS)
                Press(b.BtnOS)
                Dim n = f.TreeDB.Nodes(0).Nodes.Cast(Of TreeNode).Last()
                ob = CStr(n.Tag) & ": " & String.Join(", ", n.Nodes.Cast(Of TreeNode).Select(Function(x) CStr(x.Tag)))
            End Sub)
        Assert.Equal("O6: L1, L2", ob)
        Dim dir = Path.Combine(smPath, "Объекты 2015").Replace("\", "/")
        ' Files 1.6 and 2.6 are the second object's own sheets, kept apart from 1.5 and 2.5.
        Assert.True(IO.File.Exists(dir & "/1.6") And IO.File.Exists(dir & "/2.6"))
        Dim ds As New DataSet
        ds.ReadXml(dir & "/6.O")
        Assert.Equal({"1", "2"}, ds.Tables("OsmStroki").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Nomer"))))
        ' Object 6 goes into the стройка 1 ("6.O1"; its sheets stay "n.6"): the next object takes 7, not the стройка's 6.
        IO.File.Move(dir & "/6.O", dir & "/6.O1")
        ds = New DataSet
        ' The schema fixes the columns and their types before the rows are read, so Tip and Ext
        ' are set and written back as the program's schema declares them.
        ds.ReadXmlSchema(sPath.Replace("\", "/") & "/dsFol.xsd")
        ds.ReadXml(dir & "/info.x")
        ' (0) takes the one entry that is object 6; Tip 3 with Ext 1 records it inside стройка 1
        ' in info.x, matching the renamed file on disk.
        Dim o = ds.Tables(0).Select("Tip=1 and Nomer=6")(0)
        o("Tip") = 3 : o("Ext") = 1
        ds.WriteXml(dir & "/info.x")
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK))
        ' frmBB is still the catalogue opened in the first Run, with analog T5 selected, so one
        ' press makes the next object.
        Run(Sub() Press(frmBB.BtnOS))
        ds = New DataSet
        ds.ReadXml(dir & "/7.O")
        Assert.Equal({"1", "2"}, ds.Tables("OsmStroki").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Nomer"))))
    End Sub

    <Fact>
    Public Sub InformationOfAnAnalogInTheCatalogueWithSummaryTableAndCardPrinted()
        Dim f = Start()
        Dim info, svod As String(), title = "", painted = False
        Expect(Sub(d)
                   Dim i = CType(d, frmInfo)
                   title = i.Text
                   ' dg is bound through a DataView, so ToTable copies its rows in view order; the
                   ' three descriptions and four indicators are joined into one list.
                   info = Lines(CType(i.dg.DataSource, DataView).ToTable(), "", "", "npp", "n_opis", "opis").Concat(
                          Lines(CType(i.dgvP.DataSource, DataTable), "", "", "npp", "n_pokaz", "Kolvo")).ToArray()
                   ' Clicking directly inside this handler would open frmSTab while an answer
                   ' still runs, and per Later no answer is given then; queued, BtnSvod's form
                   ' reaches the second handler.
                   Later(d, Sub()
                                i.BtnSvod.PerformClick()
                                i.btnPrint.PerformClick()
                                i.Button1.PerformClick()
                            End Sub)
               End Sub,
               Sub(d)
                   Dim s = CType(d, frmSTab)
                   ' The code and name are read by position and the two totals by column name.
                   svod = s.dgSvod.Rows.Cast(Of DataGridViewRow).Select(Function(r) Line(r.Cells(0).Value, r.Cells(1).Value, r.Cells("Vsego").Value, r.Cells("Vsego_M").Value)).ToArray()
                   ' The first row, the object's total, is painted: its name cell holds dark (navy) text.
                   Dim b As New Drawing.Bitmap(s.dgSvod.Width, s.dgSvod.Height)
                   s.dgSvod.DrawToBitmap(b, New Drawing.Rectangle(Drawing.Point.Empty, b.Size))
                   ' Column 1 of row 0 is the name cell of the total row; painted becomes true as
                   ' soon as any pixel in it has brightness under 0.3.
                   Dim cell = s.dgSvod.GetCellDisplayRectangle(1, 0, False)
                   painted = Enumerable.Range(cell.Left, cell.Width).Any(Function(x) Enumerable.Range(cell.Top, cell.Height).Any(Function(y) b.GetPixel(x, y).GetBrightness() < 0.3))
                   ' Both forms' titles are joined with "|" and checked as one string below.
                   title &= "|" & s.Text
                   s.Close()
               End Sub)
        Run(Sub() Press(Book(f, "P1", "A1", "B1", "T5").BtnInfo))
        Assert.Equal(" Подробная информация - Жилой дом 9 этажей, кирпичный|Жилой дом 9 этажей, кирпичный", title)
        Assert.Equal({"1 Фундаменты Ленточные железобетонные", "2 Стены Кирпичные толщиной 640 мм", "3 Перекрытия Сборные железобетонные плиты",
                      "1 Строительный объем 25000", "1.1 в т.ч. подземной части 3000", "2 Общая площадь 7500", "3 Количество квартир 120"}, info)
        ' 13 rows: the object's total first, then its heads and lines; row 8 holds the fractional
        ' total 2500.5, written with a point by Line.
        Assert.Equal(13, svod.Length)
        Assert.Equal("1.005000000 Жилой дом 9 этажей, всего 56250000 2250", svod(0))
        Assert.Equal("1.005010302 Стены внутренние 2500.5 0.1", svod(8))
        Assert.True(painted)
        Run(Sub()
                ' The card comes from btnPrint; in the stub the viewer is a form titled with
                ' ReportName, with grids named after the tables analo and analP, whose 3 and 4
                ' rows match the descriptions and indicators above.
                Dim card = Report("Карточка объекта")
                Assert.Equal(3, Grid(card, "analo").Rows.Count)
                Assert.Equal(4, Grid(card, "analP").Rows.Count)
            End Sub)
        Assert.Empty(Unexpected)
    End Sub

    <Fact>
    Public Sub InformationOfTheAnalogOfAnOpenObject()
        Dim f = Start("Analog")
        Dim title = "", shown = False
        Expect(Sub(d)
                   Dim i = CType(d, frmInfo)
                   title = i.Text
                   ' shown needs the description label and grid visible and four indicator rows,
                   ' as for analog 5 opened from the catalogue.
                   shown = i.LOpisD.Visible AndAlso i.dg.Visible AndAlso CType(i.dgvP.DataSource, DataTable).Rows.Count = 4
                   Later(d, Sub()
                                i.BtnSvod.PerformClick()
                                i.Button1.PerformClick()
                            End Sub)
               End Sub,
               Sub(d)
                   title &= "|" & d.Text & "|" & CType(d, frmSTab).dgSvod.Rows.Count
                   d.Close()
               End Sub)
        Run(Sub()
                ' The object is opened from folder "Аналоги", and MOsmInf reaches its analog's
                ' information from the open object rather than from the catalogue.
                Open(f, "Аналоги", "Жилой дом 9 этажей, кирпичный")
                f.MOsmInf.PerformClick()
            End Sub)
        ' The trailing 13 is the summary grid's row count, the same as when the analog is opened
        ' from the catalogue.
        Assert.Equal(" Подробная информация - Жилой дом 9 этажей, кирпичный|Жилой дом 9 этажей, кирпичный|13", title)
        Assert.True(shown)
        Assert.Empty(Unexpected)
    End Sub

    <Fact>
    Public Sub InformationOfAWorkComplexIsItsDescriptionOnly()
        Dim f = Start()
        Dim seen = ""
        Expect(Sub(d)
                   Dim i = CType(d, frmInfo)
                   ' A work complex shows only its description; "FalseFalse" checks that BtnSvod
                   ' and btnPrint are hidden.
                   seen = i.LOpis.Text & "|" & i.TOpis.Text & "|" & i.BtnSvod.Visible & i.btnPrint.Visible
                   d.Close()
               End Sub)
        Run(Sub()
                Dim b = Book(f, "P3", "H1", "S1", "O1", "R1", "T1")
                Assert.False(b.BtnInfo.Visible) ' part III has no information
                ' The same tag path under part II has information, so its BtnInfo opens the
                ' description.
                Press(Book(f, "P2", "H1", "S1", "O1", "R1", "T1").BtnInfo)
            End Sub)
        Assert.Equal("Описание комплекса работ|Комплекс включает разработку грунта экскаватором с погрузкой в автосамосвалы, зачистку дна вручную и вывоз грунта.|FalseFalse", seen)
    End Sub

    <Fact>
    Public Sub InformationWithNothingToShowSaysSoAndCloses()
        Dim f = Start("Analog")
        Dim file = Path.Combine(smPath, "Аналоги", "5.O").Replace("\", "/")
        IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("<Shifr>5</Shifr>", "<Shifr>8</Shifr>")) ' no analog 8 in the catalogue
        Dim info = Reply(DialogResult.Cancel) ' Mono shows the form before its Load runs
        ' Answers in order: the frmInfo for analog 8, its message, the frmInfo for the work
        ' complex, the error and the no-description message; so Seen(1) and Seen(4) are the two
        ' information messages and Seen(3) is the error.
        Expect(info, Reply(DialogResult.OK), info, Reply(DialogResult.OK), Reply(DialogResult.OK))
        Run(Sub()
                Open(f, "Аналоги", "Жилой дом 9 этажей, кирпичный")
                f.MOsmInf.PerformClick()
                Dim b = Book(f, "P2", "H1", "S1", "O1", "R1", "T1")
                IO.File.Delete(mbPath.Replace("\", "/")) ' the database is gone: a work complex gets no description
                Press(b.BtnInfo)
            End Sub)
        Assert.Equal({"Информация: Нет данных по объекту-аналогу 8.", "Информация: Нет описания комплекса работ."}, {Seen(1), Seen(4)})
        Assert.StartsWith("Ошибка: ", Seen(3))
        Assert.Empty(Unexpected)
        ' Neither frmInfo stays open after its message.
        Assert.Empty(Application.OpenForms.OfType(Of frmInfo))
    End Sub

    <Fact>
    Public Sub TechPartAndGeneralProvisionsOpenTheirPagesInTheDesktopsBrowser()
        ' A stand-in for the desktop's opener (xdg-open) first in PATH notes the pages asked for; no browser starts.
        Dim bin = Path.Combine(Path.GetTempPath(), "wa2-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(bin)
        ' The script appends its first argument, the page path, as one line of the file "opened";
        ' chmod then makes it runnable.
        IO.File.WriteAllText(bin & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & bin & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & bin & "/xdg-open").WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        ' The temporary folder goes first in PATH, so this xdg-open is found before the desktop's;
        ' Finally puts the old PATH back.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Dim f = Start()
            Run(Sub()
                    Assert.False(Book(f, "P1", "A1", "B1", "T5").BtnSb.Enabled)
                    Dim b = Book(f, "P3", "H2", "S1", "O1")
                    Assert.Equal("1-Фундаменты", b.BtnSb.ToolTipText)
                    Press(b.BtnSb)
                    Press(b.BtnVved)
                End Sub)
            Dim opened = bin & "/opened"
            ' The pages are opened by processes that can outlive the clicks, so the file is polled
            ' up to 100 times at 100 ms, about ten seconds, until both lines are there.
            For i = 1 To 100
                If IO.File.Exists(opened) AndAlso IO.File.ReadAllLines(opened).Length = 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Dim xml = sPath.Replace("\", "/") & "/Xml/"
            Assert.Equal({xml & "2_1.htm", xml & "op.htm"}, IO.File.ReadAllLines(opened).OrderBy(Function(l) l)) ' the two openers may finish in either order
            ' Both pages must exist under sPath's Xml folder and hold their headings.
            Assert.Contains("Бетонные работы", IO.File.ReadAllText(xml & "2_1.htm"))
            Assert.Contains("Общие положения", IO.File.ReadAllText(xml & "op.htm"))
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
            ' Delete with True also removes the script and the "opened" log inside the folder.
            Directory.Delete(bin, True)
        End Try
    End Sub

    <Fact>
    Public Sub ReferenceVolumesReplaceTheLinesFoundInTheCatalogue()
        Dim f = Start("Analog")
        Dim lsm As String() = Nothing
        Run(Sub()
                Open(f, "Аналоги", "Смета по аналогу")
                Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK))
                f.MetalV.PerformClick()
                lsm = Lines(f.mdsSm.Tables("sm"), "m=1", "nom", "p", "k", "e1", "e2", "s1", "s2").Concat({f.Sum1.Text, f.Sum2.Text}).ToArray()
            End Sub)
        Assert.Equal({"1.005010201 1200 90 675 108000 810000", "1.005010302 2 220.25 1250.25 440 2500", "2.1-1-1-1 1 2 2 2 2", "108442", "812502"}, lsm)
        Assert.Equal({"Эталонные показатели: Заменить строки - показатели на эталонные из БД?", "Финиш!: Эталоны применены для найденных позиций сметы!"}, Seen)
    End Sub

    <Fact>
    Public Sub ComparingAnObjectMadeFromTheAnalogFindsFullMatch()
        Dim f = Start("Analog")
        Run(Sub()
                Open(f, "Аналоги", "Жилой дом 9 этажей, кирпичный")
                f.MSrav.PerformClick()
                Dim s = Application.OpenForms.OfType(Of frmSrav).Single()
                ' The list starts on the object's own analog, code 1.005.
                Assert.Equal("1.005", s.dgvList.CurrentRow.Cells("sh").Value)
                Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK))
                s.BtnOk.PerformClick()
            End Sub)
        ' Seen(1) is the result that follows the Yes given to the confirm at Seen(0).
        Assert.Equal("Полное совпадение!: Несоответствий не обнаружено." & vbCrLf & "Текущий объект идентичен выбранному объекту-аналогу ТСН-2001.18", Seen(1))
        Assert.Empty(Unexpected)
    End Sub

    <Fact>
    Public Sub ComparisonWhoseReferenceCannotBeReadShowsTheErrorAndNoProtocol()
        Dim f = Start("Analog")
        Run(Sub()
                Open(f, "Аналоги", "Жилой дом 9 этажей, кирпичный")
                f.MSrav.PerformClick()
                ' The database is deleted after frmSrav has opened, so the comparison fails only
                ' when it reads the reference.
                IO.File.Delete(mbPath.Replace("\", "/"))
                Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK))
                Application.OpenForms.OfType(Of frmSrav).Single().BtnOk.PerformClick()
            End Sub)
        ' Just the confirm and the error appear: no protocol opens, and frmSrav is closed as well.
        Assert.Equal(2, Seen.Count)
        Assert.StartsWith("Ошибка: ", Seen(1))
        Assert.Empty(Application.OpenForms.OfType(Of frmSrav))
    End Sub

    <Fact>
    Public Sub ObjectWithoutAnAnalogIsComparedWithOneChosenByHand()
        Dim f = Start("Sample")
        Dim prot As String() = Nothing
        ' This OK answers the "Ручной выбор" message that frmSrav shows for an object without an
        ' analog, as Seen(0) checks.
        Expect(Reply(DialogResult.OK))
        Run(Sub()
                Open(f, "Объекты 2015", "Жилой дом")
                f.MSrav.PerformClick()
                Dim s = Application.OpenForms.OfType(Of frmSrav).Single()
                ' Row 1 picks the second analog by hand, analog 7, as the 1.007 codes in the
                ' protocol show.
                s.dgvList.CurrentCell = s.dgvList.Rows(1).Cells(0)
                Expect(Reply(DialogResult.Yes), Sub(d)
                                                    ' The protocol form is read through its "protokol"
                                                    ' grid and its "Objekt" text; L is empty on every
                                                    ' line here.
                                                    prot = Lines(Grid(d, "protokol"), "", "", "sh", "L").Concat({d.Controls.Find("Objekt", True)(0).Text}).ToArray()
                                                    d.Close()
                                                End Sub)
                s.BtnOk.PerformClick()
            End Sub)
        Assert.StartsWith("Ручной выбор!: Нет исходных данных для сравнения.", Seen(0))
        ' The estimate holds only a section: every line of analog 7 is missing, under its sheets and chapters.
        Assert.Equal({"1.007010000 ", "1.007010100 ", "1.007010200 ", "1.007010201 ", "1.007010300 ", "1.007010301 ", "1.007020000 ", "1.007020100 ",
                      "1.007010101 ", "1.007020101 ", "Жилой дом"}, prot)
    End Sub

    <Fact>
    Public Sub ComparisonProtocolListsTheChangedLineUnderItsSections()
        Dim f = Start("Analog")
        Dim file = Path.Combine(smPath, "Аналоги", "2.5").Replace("\", "/")
        ' Only sheet 2's line changes: 1350000 / 1500 = 900 a unit, and 1600 × 900 = 1440000, so
        ' the volume and the total move together.
        IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("<k>1500</k>", "<k>1600</k>").Replace("<s2>1350000</s2>", "<s2>1440000</s2>"))
        Dim prot As String() = Nothing
        Run(Sub()
                Open(f, "Аналоги", "Жилой дом 9 этажей, кирпичный")
                f.MSrav.PerformClick()
                Expect(Reply(DialogResult.Yes), Sub(d)
                                                    prot = {d.Text, d.Controls.Find("Objekt", True)(0).Text, d.Controls.Find("Uroven", True)(0).Text}.Concat(
                                                           Lines(Grid(d, "protokol"), "", "", "sh", "o_name", "L", "objemE", "objem", "VsegoE", "Vsego")).ToArray()
                                                    d.Close()
                                                End Sub)
                Application.OpenForms.OfType(Of frmSrav).Single().BtnOk.PerformClick()
            End Sub)
        ' Columns after the name are L, objemE, objem, VsegoE and Vsego: the heads carry only the
        ' analog's volume and total, while the changed line shows both sides, 1500 against 1600
        ' and 1350000 against 1440000.
        Assert.Equal({"Протокол сравнения", "Жилой дом 9 этажей, кирпичный", "Составлен в ценах 2000 г. и в ценах на март 2015 г.",
                      "1.005020000 Внутренние сантехнические работы  25000  7500000 ",
                      "1.005020200 Водопровод  25000  2250000 ",
                      "1.005020201 Водопровод холодный 02/5 1500 1600 1350000 1440000"}, prot)
        Assert.Empty(Unexpected)
    End Sub
End Class
