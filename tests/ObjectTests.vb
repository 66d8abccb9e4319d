''' <summary>J17-J20: object, стройка, "Итоги" and the edition gates, on the fixture store Osm (folder "Квартал 7").</summary>
Public Class ObjectTests
    Private Function Node(f As frmMain, tag As String) As TreeNode
        ' First throws if no child of the root has that tag; CStr lets a tag stored as Object be
        ' compared as text.
        Return f.TreeDB.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = tag)
    End Function
    Private Sub Open(f As frmMain, node As TreeNode)
        f.TreeDB.SelectedNode = node
        Press(f.BtnOpen)
    End Sub
    Private Function Lines(view As Object, ParamArray cols() As String) As String
        ' Takes a DataView, or a grid whose DataSource is one; the late-bound DataSource fails for
        ' any other source.
        Dim v As DataView = If(TypeOf view Is DataView, view, view.DataSource)
        ' DBNull.ToString gives "", so an empty field shows as nothing between commas, as in
        ' "1,Смета Г,400,".
        Return String.Join(" / ", v.Cast(Of DataRowView).Select(Function(r) String.Join(",", cols.Select(Function(c) r(c).ToString))))
    End Function
    Private Function Dn(f As frmMain, filter As String) As String
        ' CurrentRows drops deleted rows, and the Gl, kn sort keeps the order stable for the
        ' string comparison.
        Return Lines(New DataView(f.mdsSm.Tables("dn"), filter, "Gl,kn", DataViewRowState.CurrentRows), "Gl", "kn", "s1", "o1", "p1", "s2", "p2")
    End Function
    ''' <summary>Answers frmAddSm/frmAddSmO: ticks the rows of the given numbers (each with its chapter, if given), then OK.</summary>
    Private Function Tick(ParamArray nomm() As String) As Action(Of Form)
        Return Sub(d)
                   ' The first grid among the dialog's direct controls is taken as the list of
                   ' offered rows.
                   Dim g = CType(d.Controls.Cast(Of Control).First(Function(c) TypeOf c Is DataGridView), DataGridView)
                   ' What the dialog offers is logged before any tick; AttachOffers compares these
                   ' lists.
                   Log.Add(Lines(g, "Nomm"))
                   For Each r As DataGridViewRow In g.Rows
                       ' The part before ":" is matched against the number in cell 1, so "01-01:3"
                       ' ticks row 01-01.
                       For Each x In nomm.Where(Function(t) t.Split(":"c)(0) = CStr(r.Cells(1).Value))
                           ' The tick cell is made current before it is set, as a click would make
                           ' it.
                           g.CurrentCell = r.Cells(0)
                           r.Cells(0).Value = True
                           ' The chapter is set while that row is current; "01-01:3" picks index
                           ' 2, chapter 3. Tick() with no numbers ticks nothing and still presses
                           ' OK.
                           If x.Contains(":") Then CType(d.Controls("CbGl"), ComboBox).SelectedIndex = CInt(x.Split(":"c)(1)) - 1
                       Next
                   Next
                   CType(d.Controls("BtnOkAdd"), Button).PerformClick()
               End Sub
    End Function
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Log starts empty in each one.
    ''' </summary>
    Private ReadOnly Log As New List(Of String)
    ''' <summary>Answers frmAddKf: logs the given column of the entries it offers, ticks the first two, then OK.</summary>
    Private Function TickTwo(column As String, into As List(Of String)) As Action(Of Form)
        Return Sub(k)
                   Dim lb = CType(k.Controls("ChLB"), CheckedListBox)
                   ' The items are DataRowViews, so the named column gives one entry each; they
                   ' are joined with commas.
                   into.Add(String.Join(",", lb.Items.Cast(Of DataRowView).Select(Function(r) r(column))))
                   For i = 0 To 1
                       ' The item is selected before it is checked; there must be at least two
                       ' items.
                       lb.SelectedIndex = i : lb.SetItemChecked(i, True)
                   Next
                   CType(k.Controls("BtnOkAdd"), Button).PerformClick()
               End Sub
    End Function
    ''' <summary>Runs a script inside a modal form once its answer is done, so dialogs it opens get answered too.</summary>
    Private Function Later(script As Action(Of Form)) As Action(Of Form)
        Return Sub(d) d.BeginInvoke(New MethodInvoker(Sub() script(d)))
    End Function
    Private Function Store(file As String, Optional schema As String = "dsFol") As DataSet
        Dim ds As New DataSet
        ' The schema is read before the data so the columns come in typed, unlike an inferred
        ' read; "dsFol" fits the index info.x.
        ds.ReadXmlSchema(sPath.Replace("\", "/") & "/" & schema & ".xsd")
        ds.ReadXml(smPath.Replace("\", "/") & "/Квартал 7/" & file)
        Return ds
    End Function
    Private Function Index() As String
        ' Sorting by Tip, then Nomer, fixes the order the expected strings use.
        Return Lines(New DataView(Store("info.x").Tables(0), "", "Tip,Nomer", DataViewRowState.CurrentRows), "Naim", "Tip", "Nomer", "Ext")
    End Function
    Private Function Files() As String
        ' Ordinal sorting gives one order whatever the culture or the directory listing.
        Return String.Join(" ", Directory.GetFiles(smPath.Replace("\", "/") & "/Квартал 7").Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x, StringComparer.Ordinal))
    End Function
    Private Function Tree(n As TreeNode) As String
        ' A node with children adds its subtree in parentheses, giving strings such as
        ' "Гараж(Смета Е)".
        Return String.Join(" ", n.Nodes.Cast(Of TreeNode).Select(Function(x) x.Text & If(x.Nodes.Count > 0, "(" & Tree(x) & ")", "")))
    End Function

    <Fact>
    Public Sub J17_ObjectAttachesFreesTakesAKfMovesRenumbersAndSaves()
        Dim f = Start("Osm")
        ' The two ticks answer the attach dialog opened by BtnAccept.
        Expect(Tick("01-01", "02-01"))
        Run(Sub()
                Open(f, Node(f, "O1"))
                Press(f.BtnAccept)
                ' Only Смета Б holds equipment (SumOB1 200), so ΣСМР is 400 + 1000 = 1400.
                Assert.Equal("1,Смета Г,400, / 2,Смета Б,,200 / 3,Смета А,1000,", Lines(f.DgSmeta, "nom", "Naim", "SumSMR1", "SumOB1"))
                Assert.Equal({"1400", "200"}, {f.SumSMR1.Text, f.SumOB1.Text})
                f.DgSmeta.CurrentCell = f.DgSmeta(1, 0)
                f.DownO.PerformClick()
                Assert.Equal("Смета Б / Смета Г / Смета А", Lines(f.DgSmeta, "Naim"))
                f.UpO.PerformClick() ' and back: on the tie of numbers the move used to hit the other line
                Assert.Equal("Смета Г / Смета Б / Смета А", Lines(f.DgSmeta, "Naim"))
                Expect(Reply(DialogResult.Yes))
                ' Row 0 is current again after UpO, so Смета Г is freed, leaving ΣСМР 1000.
                f.MOsmDel.PerformClick()
                Assert.Equal("2,Смета Б / 3,Смета А", Lines(f.DgSmeta, "nom", "Naim"))
                f.Kf.SelectedIndex = 2
                ' Kf index 2 is 5 %. That gives 50 on the 1000 СМР, an СМР total of 1000 + 50 =
                ' 1050, and a first total of 1050 + 200 equipment = 1 250. ChrW(160), the
                ' non-breaking thousands separator, is read as a space.
                Assert.Equal({"5", "50", "250", "1050", "1000", "1 250", "6 050"}, {f.ProcKf.Text, f.SumKf1.Text, f.SumKf2.Text, f.SumSMR1.Text, f._Smr1.Text, f.TIt1.Text.Replace(ChrW(160), " "), f.TIt2.Text.Replace(ChrW(160), " ")})
                f.MOsmRenum.PerformClick()
                Assert.Equal("1,Смета Б / 2,Смета А", Lines(f.DgSmeta, "nom", "Naim"))
                Press(f.BtnSave)
                ' The tree's children follow the estimates' numbers in the index (Смета А 1, Смета
                ' Б 2), each tagged with its node key.
                Assert.Equal("Смета А(L1) Смета Б(L2)", String.Join(" ", Node(f, "O1").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "(" & n.Tag & ")")))
            End Sub)
        Assert.Equal("1.1 1.O 1.St 2.1 2.O 3.0 3.O1 4.0 5.L1 6.2 info.x", Files())
        Assert.StartsWith("Смета В,0,3,0 / Смета Г,0,4,0 / Корпус,1,1,0 / Гараж,1,2,0 / Смета А,2,1,1 / Смета Б,2,2,1 / Смета Е,2,6,2", Index())
        Dim osm = Store("1.O", "dsOsm")
        ' The saved lines keep the renumbered order: nom 1 is index number 2 (Смета Б), nom 2 is
        ' number 1 (Смета А).
        Assert.Equal("1,2,2 / 2,1,2", Lines(New DataView(osm.Tables("OsmStroki"), "", "nom", DataViewRowState.CurrentRows), "nom", "Nomer", "Tip"))
        ' The saved dn keeps the chosen index 2 as k, 5 as pr, and the amounts 50 and 250.
        Assert.Equal("2,5,50,250", Lines(osm.Tables("dn").DefaultView, "k", "pr", "s1", "s2"))
        ' In a стройка, the Kf amount follows ΣСМР on attach and free: on screen, in the saved dn, the print and the стройка's line.
        Expect(Tick("03-01", "04-01"), Reply(DialogResult.Yes))
        Run(Sub()
                Press(f.BtnClose)
                ' O3 is an object inside the стройка S1, not a child of the root.
                Open(f, Node(f, "S1").Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = "O3"))
            End Sub)
        ClickAndType(f.Kf, Function() New Drawing.Rectangle(0, 0, 20, f.Kf.Height), "key Down", "key Down", "key Return") ' Enter keeps the item the keys chose
        Run(Sub()
                Press(f.BtnSave)
                Press(f.BtnAccept)
                ' 735 − 35 leaves 700 of attached СМР, and 35 is 5 % of it.
                Assert.Equal({"35", "735"}, {f.SumKf1.Text, f.SumSMR1.Text})
                f.DgSmeta.CurrentCell = f.DgSmeta(1, 1)
                f.MOsmDel.PerformClick()
                Press(f.BtnSave)
                f.MOsmPrint.PerformClick()
                Dim print = Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Объектная смета").Controls.Find("dn", True).OfType(Of DataGridView).Single().DataSource
                ' After freeing row 1, 300 remains: the charge is 5 % of it (15), giving 315, and
                ' 75 against 1500 on the second sums. The print, the saved dn and the стройка's
                ' Tip 3 line all agree.
                Assert.Equal({"15,315", "15,75", "15,75", "315,1575"}, {f.SumKf1.Text & "," & f.SumSMR1.Text, Lines(print.DefaultView, "s1", "s2"), Lines(Store("3.O1", "dsOsm").Tables("dn").DefaultView, "s1", "s2"),
                              Lines(New DataView(Store("1.St", "dsStr").Tables("StrStroki"), "Tip=3", "", DataViewRowState.CurrentRows), "SumSMR1", "SumSMR2")})
                Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Объектная смета").Close() ' it covered Kf
            End Sub)
        ' "Отсутствует" (key 0), chosen with the mouse from the list, reaches the print before a save, then the saved dn and the стройка's line
        ClickAndType(f.Kf, Function() New Drawing.Rectangle(f.Kf.Width - 10, 0, 10, f.Kf.Height))
        ' The second click picks the list's first item, just below the closed combo.
        ClickAndType(f.Kf, Function() New Drawing.Rectangle(0, f.Kf.Height, 60, 16))
        Run(Sub()
                f.MOsmPrint.PerformClick()
                Dim print = Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Объектная смета").Controls.Find("dn", True).OfType(Of DataGridView).Single().DataSource
                Press(f.BtnSave)
                ' The print is opened before the save and already shows k 0; the стройка's line
                ' drops back to the bare 300 and 1500.
                Assert.Equal({"Отсутствует,0,300", "0,0", "0,0,0", "300,1500"}, {f.Kf.Text & "," & f.SumKf1.Text & "," & f.SumSMR1.Text, Lines(print.DefaultView, "k", "s1"), Lines(Store("3.O1", "dsOsm").Tables("dn").DefaultView, "k", "s1", "s2"),
                              Lines(New DataView(Store("1.St", "dsStr").Tables("StrStroki"), "Tip=3", "", DataViewRowState.CurrentRows), "SumSMR1", "SumSMR2")})
            End Sub)
    End Sub

    <Fact>
    Public Sub J18_StroykaAttachesIntoChaptersFreesMovesRenumbersAndSaves()
        Dim f = Start("Osm")
        ' "01-01:3" goes into chapter 3; "О-2" has no chapter and lands in chapter 2.
        Expect(Tick("01-01:3", "О-2"))
        Run(Sub()
                Open(f, Node(f, "S1"))
                f.MStrAdd.PerformClick()
                ' nom runs on across chapters, so 01-01 in chapter 3 takes 4.
                Assert.Equal("1,,Глава № 1 / 1,1,05-01 / 2,,Глава № 2 / 2,2,О-3 / 2,3,О-2 / 3,,Глава № 3 / 3,4,01-01", Lines(f.dgStr, "Gl", "nom", "Nomm"))
                Assert.Equal("525,2625,200,800,100,600,825,4 025", String.Join(",", {f.StSMR1, f.StSMR2, f.StOB1, f.StOB2, f.StPR1, f.StPR2, f.TStIt1, f.TStIt2}.Select(Function(t) t.Text.Replace(ChrW(160), " "))))
                Assert.Equal("8,1,10,,,52, / 13,1,11,4,2,54,12 / 14,1,,,153,,749 / 14,22,546,204,255,2731,1361", Dn(f, "kn=1 and Gl in (8,13,14) or Gl=14 and kn=22"))
                f.dgStr.CurrentCell = f.dgStr(1, 0)
                f.MStrDel.PerformClick() ' a chapter header is not freed: no question
                Expect(Reply(DialogResult.Yes))
                f.dgStr.CurrentCell = f.dgStr(1, 1)
                ' Freeing 05-01 empties chapter 1, and its header leaves the grid with it.
                f.MStrDel.PerformClick()
                Assert.Equal("2,,Глава № 2 / 2,2,О-3 / 2,3,О-2 / 3,,Глава № 3 / 3,4,01-01", Lines(f.dgStr, "Gl", "nom", "Nomm"))
                Assert.Equal("0", f.StPR1.Text)
                f.dgStr.CurrentCell = f.dgStr(1, 4)
                f.UpS.PerformClick() ' over a header: into chapter 2, and DownS back into 3
                Assert.EndsWith("2,4,01-01 / 3,,Глава № 3", Lines(f.dgStr, "Gl", "nom", "Nomm"))
                f.DownS.PerformClick()
                f.dgStr.CurrentCell = f.dgStr(1, 2)
                f.UpS.PerformClick()
                f.MStrRenum.PerformClick()
                ' Renumbering again counts across chapters: 1 and 2 in chapter 2, 3 in chapter 3.
                Assert.Equal("2,,Глава № 2 / 2,1,О-2 / 2,2,О-3 / 3,,Глава № 3 / 3,3,01-01", Lines(f.dgStr, "Gl", "nom", "Nomm"))
                Press(f.BtnSave)
                Assert.Equal("Смета Б Склад Гараж(Смета Е)", Tree(f.TreeDB.SelectedNode))
                ' The freed 05-01 is back in the folder as Смета Д, beside the стройка's children.
                Assert.Equal("Смета А Смета В Смета Д Корпус(Смета Г) Квартал(Смета Б Склад Гараж(Смета Е))", Tree(f.TreeDB.Nodes(0)))
            End Sub)
        Assert.Equal({"Освободить смету/объект: Освободить текущую смету/объект?"}, Seen.Skip(1))
        Assert.Equal("1.0 1.O 1.St 2.L1 3.0 3.O1 4.1 4.O1 5.0 6.4 info.x", Files())
        Assert.StartsWith("Смета А,0,1,0 / Смета В,0,3,0 / Смета Д,0,5,0 / Корпус,1,1,0 / Смета Г,2,4,1 / Смета Е,2,6,4 / Склад,3,3,1 / Гараж,3,4,1 / Смета Б,4,2,1", Index())
        ' The saved стройка keeps each chapter's header line (nom empty, Tip 6) with its lines.
        Assert.Equal("2,,0,6 / 2,1,4,3 / 2,2,3,3 / 3,,0,6 / 3,3,2,4", Lines(New DataView(Store("1.St", "dsStr").Tables("StrStroki"), "", "Gl,nom", DataViewRowState.CurrentRows), "Gl", "nom", "Nomer", "Tip"))
        ' A new стройка, nothing attached: Освободить asks and frees nothing.
        Expect(Sub(d)
                   CType(d, frmIns).rbS.Checked = True
                   CType(d, frmIns).TNaim.Text = "Пустая"
                   CType(d, frmIns).BtnOkIns.PerformClick()
               End Sub, Reply(DialogResult.Yes))
        Run(Sub()
                ' Closing first leaves the tree free for BtnNew on the root node.
                Press(f.BtnClose)
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0)
                Press(f.BtnNew)
                ' The new стройка is the root's last child.
                Open(f, f.TreeDB.Nodes(0).LastNode)
                Press(f.BtnFree)
                ' Nothing was attached, so the grid's view stays empty after the free.
                Assert.Equal(0, CType(f.dgStr.DataSource, DataView).Count)
            End Sub)
        Assert.Equal("Освободить смету/объект: Освободить текущую смету/объект?", Seen.Last())
    End Sub

    <Fact>
    Public Sub J18_AttachingIntoAnEarlierChapterNumbersTheLaterOnesInTheirOrder()
        Dim f = Start("Osm")
        ' The second Tick puts both numbers into chapter 1 (index 0).
        Expect(Tick("01-01:3", "О-2"), Tick("02-01:1", "03-01:1"))
        Run(Sub()
                Open(f, Node(f, "S1"))
                f.MStrAdd.PerformClick()
                f.MStrAdd.PerformClick()
                ' The two new entries follow 05-01 as 2 and 3, and the later chapters' lines move
                ' on to 4–6 in their old order.
                Assert.Equal("1,,Глава № 1 / 1,1,05-01 / 1,2,02-01 / 1,3,03-01 / 2,,Глава № 2 / 2,4,О-3 / 2,5,О-2 / 3,,Глава № 3 / 3,6,01-01", Lines(f.dgStr, "Gl", "nom", "Nomm"))
            End Sub)
    End Sub

    <Fact>
    Public Sub J19_ItogiTakesThePeriodAddsAndDeletesRowsAndTheDictionaryInTheChapterRules()
        Dim f = Start("Osm")
        Dim got As New List(Of String)
        Dim s As frmSvod = Nothing
        ' This answer only records the dialog and returns, leaving it open for the test to drive.
        Expect(Sub(d) s = d)
        Run(Sub()
                Open(f, Node(f, "S1"))
                ' BeginInvoke posts the click, so this Run returns before the modal dialog starts.
                f.BeginInvoke(New MethodInvoker(AddressOf f.BtnKfStr.PerformClick))
            End Sub)
        ' Waits up to 10 s for the answer above to hand over the dialog.
        Threading.SpinWait.SpinUntil(Function() s IsNot Nothing, 10000)
        Dim g = s.dgDop
        ' Each state records the coefficient, the total (non-breaking spaces read as spaces), the
        ' row count and three fields of the first Str row.
        Dim state = Sub() got.Add(s.TKf.Text & " " & s.TIt.Text.Replace(ChrW(160), " ") & " " & g.Rows.Count & " " & String.Join(",", f.mdsSm.Tables("Str").Rows(0).ItemArray.Skip(2).Take(3)))
        ' Rows are found by chapter Gl and line kn, since adding and deleting shift the grid's row
        ' indices.
        Dim rowOf = Function(gl As Integer, kn As Integer) g.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("Gl").Value = gl AndAlso r.Cells("kn").Value = kn).Index
        Run(Sub()
                state()
                s.DT2R.Value = New Date(2015, 5, 1)
                state()
                s.DT1R.Value = New Date(2015, 6, 1)
                state()
                g.CurrentCell = g(4, rowOf(8, 1))
                ' Adding at chapter 8's kn 1 row creates the kn 2 row that the next steps edit.
                s.MAdd.PerformClick()
                g.CurrentCell = g("o2", rowOf(8, 2))
                got.Add(g.BeginEdit(True).ToString) ' chapter 8 takes no equipment amount
            End Sub)
        ClickAndType(g, Function() g.GetCellDisplayRectangle(g.Columns("s2").Index, rowOf(8, 2), False), "type 55", "key Escape", "type 1000", "key Return") ' the keys go on after Esc
        Run(Sub()
                ' The typed 1000 shows in 8,2's s2, in its subtotal 8,21 and in the kn 22 rows of
                ' chapters 8, 13 and 14.
                got.Add(Dn(f, "Gl=8 and kn>0 or Gl>12 and kn<>0"))
                ' The total rises from 742 to 1 980, and the rows from 19 to 20.
                state()
                Expect(Reply(DialogResult.Yes))
                g.CurrentCell = g(4, rowOf(8, 2)) ' Enter went down a row
                s.MDel.PerformClick()
                ' 12 and 14 take no added, deleted or dictionary rows, 10 no typed row, a subtotal is not deleted
                For Each c In {rowOf(12, 1), rowOf(14, 1), rowOf(10, 1), rowOf(8, 21)}
                    g.CurrentCell = g(4, c)
                    If g.CurrentRow.Cells("kn").Value = 1 Then s.MAdd.PerformClick()
                    If g.CurrentRow.Cells("Gl").Value <> 10 Then s.MDel.PerformClick()
                    If g.CurrentRow.Cells("Gl").Value > 10 Then s.MSpr.PerformClick()
                Next
                state()
                ' In order: Yes for deleting 10,1, TickTwo for the dictionary (logging the offered
                ' names into got), and Yes for the message that follows.
                Expect(Reply(DialogResult.Yes), TickTwo("Naim", got), Reply(DialogResult.Yes))
                g.CurrentCell = g(4, rowOf(10, 1))
                s.MDel.PerformClick()
                g.CurrentCell = g(4, rowOf(10, 0))
                s.MSpr.PerformClick()
                ' The two dictionary rows give a subtotal of 1+1 = 2 and 7+5 = 12.
                got.Add(Dn(f, "Gl=10 and kn>0")) ' the subtotal adds up the chapter's rows
                state()
                g.CurrentCell = g(4, rowOf(10, 1))
                s.MDel.PerformClick()
                ' With 10,1 deleted, the subtotal is left with 10,2 alone: 1 and 5.
                got.Add(Dn(f, "Gl=10 and kn>0"))
                s.BtnOk.PerformClick()
            End Sub)
        Assert.Equal({"1 729 19 март 2015,март 2015,1", "1,006 733 19 март 2015,май 2015,1,006", "1,018 742 19 июнь 2015,июнь 2015,1,018", "False",
                      "8,1,0,,,0, / 8,2,,,,1000, / 8,21,0,0,0,1000,0 / 8,22,0,0,100,1000,600 / 13,1,0,0,2,20,12 / 13,22,0,0,103,1020,628 / 14,1,,,19,,297 / 14,22,0,0,122,1020,925",
                      "1,018 1 980 20 июнь 2015,июнь 2015,1,018", "1,018 742 19 июнь 2015,июнь 2015,1,018", "Содержание службы заказчика-застройщика (технический надзор),Строительный контроль",
                      "10,1,,,1,,7 / 10,2,,,1,,5 / 10,21,0,0,2,0,12", "1,018 749 21 июнь 2015,июнь 2015,1,018", "10,2,,,1,,5 / 10,21,0,0,1,0,5"}, got)
        Dim del = "Удаление: Удалить текущую строку начислений?"
        Assert.Equal({del, del, " Содержание дирекции (технадзор): ", del}, Seen.Skip(1))
    End Sub

    <Fact>
    Public Sub J20_EditionGatesAnswerNotInThisVersion()
        Dim f = Start("Osm")
        ' Each of the four gates shows one message, answered OK.
        Expect(Reply(DialogResult.OK), Reply(DialogResult.OK), Reply(DialogResult.OK), Reply(DialogResult.OK))
        Run(Sub()
                f.TreeDB.SelectedNode = Node(f, "L1")
                f.mReg.Checked = True
                Assert.Equal({"True", "True", "Выберите БД для пересчета"}, {f.RegD.Enabled.ToString, f.BtnDo.Visible.ToString, f.lReg.Text})
                f.BtnDo.PerformClick()
                ' ChrW(27), Esc, leaves the recount mode and restores the label.
                Handler(f, "RegD_KeyPress", f.RegD, New KeyPressEventArgs(ChrW(27)))
                Assert.Equal({"False", "False", "Выпуск ТСН-2001.18"}, {f.mReg.Checked.ToString, f.BtnDo.Visible.ToString, f.lReg.Text})
                f.MenuDB.PerformClick()
                Open(f, Node(f, "O1"))
                Press(f.BtnOpen)
                f.MOsmVxod.PerformClick()
                ' The estimate does not open; the object's panel stays.
                Assert.True(f.PanSm.Visible)
            End Sub)
        Assert.Equal({"Пересчет.", "Подключение БД.", "Открыть смету.", "Открыть смету."}.Select(Function(t) t & ": Недоступно в этой версии!"), Seen)
    End Sub

    <Fact>
    Public Sub AttachOffersTheFolderFreeEstimatesAndObjectsNotYetInTheGrid()
        Dim f = Start("Osm")
        ' The first attach ticks 02-01; the second ticks nothing; the No declines saving on the
        ' close.
        Expect(Tick("02-01"), Tick(), Reply(DialogResult.No))
        Run(Sub()
                Open(f, Node(f, "O1"))
                f.MOsmAdd.PerformClick()
                f.MOsmAdd.PerformClick()
                Press(f.BtnClose)
            End Sub)
        Expect(Tick())
        Run(Sub()
                Open(f, Node(f, "S1"))
                Press(f.BtnAccept)
            End Sub)
        ' 02-01 is missing from the second offer because it is already in the grid. The answer No
        ' dropped that attach, so the стройка's offer has it again along with the objects О-1 and
        ' О-2.
        Assert.Equal({"01-01 / 02-01 / 03-01", "01-01 / 03-01", "01-01 / 02-01 / 03-01 / О-1 / О-2"}, Log)
    End Sub

    <Fact>
    Public Sub SavingAnObjectOfAStroykaRollsItsTotalsIntoTheStroyka()
        Dim f = Start("Osm")
        ' The Yes answers the save question when the object is closed.
        Expect(Tick("03-01"), Reply(DialogResult.Yes))
        Run(Sub()
                Open(f, Node(f, "S1").Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = "O3"))
                f.MOsmAdd.PerformClick()
                Press(f.BtnClose)
                ' 03-01 is Смета В, now under the object Склад.
                Assert.Equal("Смета Д Склад(Смета В)", Tree(Node(f, "S1")))
            End Sub)
        Assert.Equal("1,3,2", Lines(Store("3.O1", "dsOsm").Tables("OsmStroki").DefaultView, "nom", "Nomer", "Tip"))
        Dim st = Store("1.St", "dsStr")
        Assert.Equal("300,1500", Lines(New DataView(st.Tables("StrStroki"), "Tip=3", "", DataViewRowState.CurrentRows), "SumSMR1", "SumSMR2"))
        ' The kn 22 line adds the kn 1 charge to the object's sums: 300 + 6 = 306 and 1500 + 30 =
        ' 1530.
        Assert.Equal("8,1,6,30 / 8,22,306,1530", Lines(New DataView(st.Tables("dn"), "Gl=8 and kn in (1,22)", "kn", DataViewRowState.CurrentRows), "Gl", "kn", "s1", "s2"))
    End Sub

    <Fact>
    Public Sub DictionaryForChapter8AddsOneEntryLeavingOutTheOnesThere()
        Dim f = Start("Osm")
        ' Later lets BtnKfStr's modal dialog open first; the script then runs inside it and closes
        ' it, which ends the click.
        Expect(Later(Sub(s)
                         Dim g = CType(s, frmSvod).dgDop
                         ' TickTwo is set up before MSpr, so the dictionary that MSpr opens gets
                         ' this answer.
                         Expect(TickTwo("Kod", Log))
                         g.CurrentCell = g(4, 0)
                         CType(s, frmSvod).MSpr.PerformClick()
                         s.Close()
                     End Sub))
        Run(Sub()
                Open(f, Node(f, "S1"))
                f.BtnKfStr.PerformClick()
            End Sub)
        ' Only codes 2 and 3 are offered; the entry already in chapter 8 is left out.
        Assert.Equal({"2,3"}, Log)
        ' kn > 0 leaves out the kn 0 row and kn < 21 leaves out the subtotals, leaving the
        ' existing kn 1 row and the one added row.
        Assert.Equal("8,1,1,2 / 8,2,3,1,5", Lines(New DataView(f.mdsSm.Tables("dn"), "Gl=8 and kn<21 and kn>0", "kn", DataViewRowState.CurrentRows), "Gl", "kn", "k", "pr"))
    End Sub
End Class
