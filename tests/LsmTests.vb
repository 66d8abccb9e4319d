''' <summary>
''' J10-J16: the local estimate in the main window (PanLsm, dgvLsm). tests/Data/Lsm/2.0 gives the Sample's
''' "Смета на кровлю" lines: section 1 with a position 1.005, its insertion 1.00501 and a line; section 2
''' with a line.
''' </summary>
Public Class LsmTests
    Private Const Lines0 As String = "6|1||Раздел №1||| / 1|1|1|1.005|2|200|600 / 2|1|2|1.00501|1|10|30 / 0|1|3||1|5|15 / 6|2||Раздел №2||| / 0|2|4||3|21|60"

    ''' <summary>
    ''' Backslashes become forward slashes so the store path keeps one separator style throughout.
    ''' </summary>
    Private Function Store(ByVal name As String) As String
        Return smPath.Replace("\", "/") & "/Объекты 2015/" & name
    End Function

    ''' <summary>The Sample with the fixture's lines in "Смета на кровлю", opened with BtnOpen.</summary>
    Private Function Open() As frmMain
        Dim f = Start("Sample")
        ' The fixture overwrites the store's "2.0" before the open, so the estimate loads the
        ' fixture's lines instead of the Sample's own.
        File.Copy(Path.Combine(FixtureDir, "Lsm", "2.0"), Store("2.0"), True)
        Run(Sub()
                ' In this store that node is "Смета на кровлю" in the folder, the estimate that
                ' J10 also opens by double click.
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0).Nodes(0)
                Press(f.BtnOpen)
            End Sub)
        Return f
    End Function

    ''' <summary>The grid's lines as m|R|nom|p|k|s1|s2 (a blank row shows too), then the totals.</summary>
    Private Function Lines(ByVal f As frmMain) As String
        ' The new row ("*") is left out, so only real lines and headers show.
        Dim rows = f.dgvLsm.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow)
        ' Columns 0, 1, 2, 3, 6, 9 and 10 give m, R, nom, p, k, s1 and s2. Convert.ToString turns
        ' an empty cell into "", which is why a header reads "6|1||Раздел №1|||". Lines0's totals
        ' follow from it: s1 is 200+10+5+21 = 236 and s2 is 600+30+15+60 = 705.
        Return String.Join(" / ", rows.Select(Function(r) String.Join("|", {0, 1, 2, 3, 6, 9, 10}.Select(Function(c) Convert.ToString(r.Cells(c).Value))))) & " = " & f.Sum1.Text & " " & f.Sum2.Text
    End Function

    ''' <summary>Types into a cell as a person does; False when the grid refuses to edit it.</summary>
    Private Function Edit(ByVal f As frmMain, ByVal col As Integer, ByVal row As Integer, ByVal text As String) As Boolean
        ' BeginEdit acts on the current cell, so the cell must be made current first.
        f.dgvLsm.CurrentCell = f.dgvLsm(col, row)
        ' BeginEdit(True) selects the editor's whole text, so the text set below replaces the old
        ' value rather than adding to it.
        If Not f.dgvLsm.BeginEdit(True) Then Return False
        If text Is Nothing Then
            ' Passing Nothing only probes whether the cell can be edited and leaves the value as
            ' it was; J11 uses this to list the editable columns.
            f.dgvLsm.CancelEdit()
        Else
            f.dgvLsm.EditingControl.Text = text
            ' EndEdit commits the value and runs the grid's validation, which is where a bad
            ' number shows its error.
            f.dgvLsm.EndEdit()
        End If
        Return True
    End Function

    ''' <summary>A right click's Opening, then the item (a menu shown is left to a finalizer that fails on Mono).</summary>
    Private Sub Menu(ByVal f As frmMain, ByVal item As ToolStripItem)
        Handler(f, "ContSm_Opening", f.ContSm, New ComponentModel.CancelEventArgs())
        item.PerformClick()
    End Sub

    Private Sub Key(ByVal f As frmMain, ByVal keys As Keys)
        ' Calls the grid's KeyDown handler directly, so no focus or real key press is needed.
        Handler(f, "dgvLsm_KeyDown", f.dgvLsm, New KeyEventArgs(keys))
    End Sub

    Private Sub Typed(ByVal box As TextBox, ByVal text As String)
        box.SelectAll()
        ' Setting SelectedText after SelectAll replaces the whole text in one step, as typing over
        ' a selection does.
        box.SelectedText = text
    End Sub

    ''' <summary>Clicks a grid cell on the X display as a person does (xdotool), then waits until the condition holds.</summary>
    Private Sub Click(ByVal f As frmMain, ByVal col As Integer, ByVal row As Integer, ByVal done As Func(Of Boolean))
        Dim p As Drawing.Point
        Run(Sub()
                f.dgvLsm.Focus() ' a window manager gives the clicked window its focus back; Xvfb has none
                Dim r = f.dgvLsm.GetCellDisplayRectangle(col, row, False)
                ' Aims at the cell's centre; the point is worked out inside Run and carried out
                ' through p for xdotool.
                p = f.dgvLsm.PointToScreen(New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
            End Sub)
        Input("mousemove " & p.X & " " & p.Y & " click 1", done)
    End Sub

    ''' <summary>Gives the X display a person's input (xdotool arguments), then waits up to 5 s until the condition holds.</summary>
    Private Sub Input(ByVal xdotool As String, ByVal done As Func(Of Boolean))
        ' WaitForExit lets xdotool finish sending its input before the polling starts.
        Process.Start("xdotool", xdotool).WaitForExit()
        Dim ok = False
        ' 100 polls 50 ms apart give the 5 s limit; the condition is read inside Run each time.
        For i = 1 To 100
            Run(Sub() ok = done())
            If ok Then Exit For
            Threading.Thread.Sleep(50)
        Next
        ' The xdotool arguments become the failure message, so a failure shows which input never
        ' took effect.
        Assert.True(ok, xdotool)
    End Sub

    Private Function Row(ByVal file As String, ByVal table As String, ByVal filter As String) As DataRow
        Dim ds As New DataSet
        ' ReadXml with no schema infers every column as a string, so assertions on these rows
        ' compare with text such as "50" or "281".
        ds.ReadXml(file)
        ' Single throws unless exactly one row matches; an empty filter matches every row, so a
        ' table read that way must hold just one row.
        Return ds.Tables(table).Select(filter).Single()
    End Function

    <Fact>
    Public Sub J10_OpensInAFolderAndInAnObjectAndClosesWithAndWithoutChanges()
        Dim f = Start("Sample")
        ' The object's estimate file is read before any change; it is compared again at the end.
        Dim saved = File.ReadAllText(Store("1.1"))
        Run(Sub()
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0).Nodes(0)
                ' A double click on the tree node opens the estimate in the same way as BtnOpen.
                Handler(f, "TreeDB_DoubleClick", f.TreeDB, EventArgs.Empty)
                Application.DoEvents()
                Assert.True(f.PanLsm.Visible)
                Assert.Equal("Смета на кровлю", f.TNaimLsm.Text)
                Press(f.BtnClose)
                Assert.False(f.PanLsm.Visible)
                Assert.True(f.Tab.Visible)
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0).Nodes(1).Nodes(0)
                Press(f.BtnOpen)
                Assert.Equal("Смета на фундамент", f.TNaimLsm.Text)
                ' Inserting a line leaves the estimate changed, so closing it asks whether to
                ' save.
                f.MInsL.PerformClick()
            End Sub)
        ' The first save question is answered Cancel, which keeps the panel open; the second is
        ' answered No, which closes without saving, so "1.1" stays as read.
        Expect(Reply(DialogResult.Cancel), Reply(DialogResult.No))
        Run(Sub()
                Press(f.BtnClose)
                Assert.True(f.PanLsm.Visible)
                Press(f.BtnClose)
                Assert.False(f.PanLsm.Visible)
            End Sub)
        Assert.Equal({"Сохранение: Сохранить изменения в смете?", "Сохранение: Сохранить изменения в смете?"}, Seen)
        Assert.Equal(saved, File.ReadAllText(Store("1.1")))
    End Sub

    <Fact>
    Public Sub J11_EditsWhatTheKindOfLineAllowsRecomputesSumsAndRefusesABadNumber()
        Dim f = Open()
        Run(Sub()
                Assert.Equal(Lines0 & " = 236 705", Lines(f))
                ' Columns 3-8 are p, name, unit, k, e1, e2: a header edits p and name, a position name to k.
                Dim allowed = Function(r As Integer) String.Concat(Enumerable.Range(2, 9).Where(Function(c) Edit(f, c, r, Nothing)))
                ' The insertion (row 2) and the plain line (row 3) both allow every column from p
                ' to e2.
                Assert.Equal({"34", "456", "345678", "345678"}, {allowed(0), allowed(1), allowed(2), allowed(3)})
                ' k 2,5 on e1 5 and e2 15: 12,5 and 37,5 round half to even.
                Edit(f, 6, 3, "2,5")
                Assert.Equal("0|1|3||2,5|12|38", Lines(f).Split({" / "}, StringSplitOptions.None)(3))
                ' The totals follow the rounded sums: 236 − 5 + 12 = 243 and 705 − 15 + 38 = 728.
                Assert.EndsWith(" = 243 728", Lines(f))
                Edit(f, 7, 3, "abc")
                ' The refused text is cancelled, so the later steps start from the committed
                ' value.
                f.dgvLsm.CancelEdit()
                ' CRLF is folded to LF so the expected message does not depend on the platform's
                ' line endings.
                Assert.Equal({"Ошибка!: Значение неверно." & vbLf & "Допускается использование символов '0123456789,'"}, Seen.Select(Function(s) s.Replace(vbCrLf, vbLf)))
            End Sub)
        ' Кол-во emptied with the keys and left by a click becomes 1, and the sums follow.
        Click(f, 6, 5, Function() f.dgvLsm.CurrentCellAddress = New Drawing.Point(6, 5))
        Input("key F2 BackSpace", Function() f.dgvLsm.IsCurrentCellInEditMode AndAlso f.dgvLsm.EditingControl.Text = "")
        Click(f, 4, 3, Function() Not f.dgvLsm.IsCurrentCellInEditMode)
        ' With k back at 1 the sums drop to 21/3 = 7 and 60/3 = 20, and the totals become 243 − 21
        ' + 7 = 229 and 728 − 60 + 20 = 688.
        Run(Sub() Assert.EndsWith(" / 0|2|4||1|7|20 = 229 688", Lines(f)))
        ' A name typed and left with Tab stays.
        Click(f, 4, 5, Function() f.dgvLsm.CurrentCellAddress = New Drawing.Point(4, 5))
        Input("key F2", Function() f.dgvLsm.IsCurrentCellInEditMode)
        Input("type Roof", Function() f.dgvLsm.EditingControl.Text = "Roof")
        Input("key Tab", Function() Not f.dgvLsm.IsCurrentCellInEditMode)
        ' TNamer shows the name of the current line, so it must follow the committed cell.
        Run(Sub() Assert.Equal({"Roof", "Roof"}, {f.dgvLsm(4, 5).Value, f.TNamer.Text}))
        ' After Esc ends an edit the grid keeps the keys: typing begins the next edit, and Insert adds a line.
        Click(f, 6, 5, Function() f.dgvLsm.CurrentCellAddress = New Drawing.Point(6, 5))
        ' The 5 is typed inside the F2 edit and dropped by Escape, so the cell keeps its value.
        Input("key F2 5 Escape", Function() Not f.dgvLsm.IsCurrentCellInEditMode)
        ' No F2 is sent: the typed 3 must begin the edit by itself.
        Input("type 3", Function() f.dgvLsm.IsCurrentCellInEditMode)
        Input("key Return", Function() Not f.dgvLsm.IsCurrentCellInEditMode)
        ' k 3 gives 7×3 = 21 and 20×3 = 60 again, so the totals return to 243 728.
        Run(Sub() Assert.EndsWith(" / 0|2|4||3|21|60 = 243 728", Lines(f)))
        ' Rows.Count counts the new row, so 8 means six lines, the inserted one and the new row.
        Input("key Insert", Function() f.dgvLsm.Rows.Count = 8)
    End Sub

    <Fact>
    Public Sub J12_InsertsDeletesCopiesMovesAndRenumbersLines()
        Dim f = Open()
        ' The Yes answers the delete question from BtnDel.
        Expect(Reply(DialogResult.Yes))
        Run(Sub()
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 3)
                Key(f, Keys.Insert)
                Assert.Equal(4, f.dgvLsm.CurrentCell.RowIndex)
                ' The new line goes below the current one with k 1 and zero sums, takes nom 4, and
                ' pushes section 2's line from 4 to 5; the totals do not move.
                Assert.Equal("6|1||Раздел №1||| / 1|1|1|1.005|2|200|600 / 2|1|2|1.00501|1|10|30 / 0|1|3||1|5|15 / 0|1|4||1|0|0 / 6|2||Раздел №2||| / 0|2|5||3|21|60 = 236 705", Lines(f))
                ' A position goes with its insertion.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 1)
                Press(f.BtnDel)
                ' The insertion 1.00501 goes with its position, so the totals fall by 200 + 10 to
                ' 26 and by 600 + 30 to 75.
                Assert.Equal("6|1||Раздел №1||| / 0|1|3||1|5|15 / 0|1|4||1|0|0 / 6|2||Раздел №2||| / 0|2|5||3|21|60 = 26 75", Lines(f))
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 1)
                Key(f, Keys.Control Or Keys.C)
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 3)
                ' Raising the menu's Opening sets MPasteL's state from the copied line, which is
                ' what the Enabled check reads.
                Handler(f, "ContSm_Opening", f.ContSm, New ComponentModel.CancelEventArgs())
                Assert.True(f.MPasteL.Enabled)
                Key(f, Keys.Control Or Keys.V)
                ' Pasting at section 2's header puts the copy first in section 2 with nom 5 and
                ' moves the next line to 6; the totals grow by 5 and 15 to 31 90.
                Assert.Equal("6|1||Раздел №1||| / 0|1|3||1|5|15 / 0|1|4||1|0|0 / 6|2||Раздел №2||| / 0|2|5||1|5|15 / 0|2|6||3|21|60 = 31 90", Lines(f))
                ' Up from the first line of section 2 takes it into section 1; down brings it back.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 4)
                f.UpL.PerformClick()
                ' The line keeps nom 5 and only its section R changes, to 1.
                Assert.Equal("0|1|5||1|5|15", Lines(f).Split({" / "}, StringSplitOptions.None)(3))
                f.DownL.PerformClick()
                Assert.Equal("0|2|5||1|5|15", Lines(f).Split({" / "}, StringSplitOptions.None)(4))
                f.UpL.PerformClick()
                ' Row 2 is the blank line inserted earlier (nom 4); moving it up puts it above nom
                ' 3 before the renumbering.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 2)
                f.UpL.PerformClick()
                Menu(f, f.MRenumL)
                ' Renumbering gives noms 1, 2, 3, 4 in display order across both sections.
                Assert.Equal("6|1||Раздел №1||| / 0|1|1||1|0|0 / 0|1|2||1|5|15 / 0|1|3||1|5|15 / 6|2||Раздел №2||| / 0|2|4||3|21|60 = 31 90", Lines(f))
            End Sub)
        ' A line typed into the new row ("*") stays, with a new line's defaults, and the new row shows once below it.
        Click(f, 3, 6, Function() f.dgvLsm.CurrentRow.IsNewRow)
        Input("key F2", Function() f.dgvLsm.IsCurrentCellInEditMode)
        Input("type B-03", Function() f.dgvLsm.EditingControl.Text = "B-03")
        ' Clicking another cell in the same row ends the edit and commits the typed p.
        Click(f, 2, 6, Function() f.dgvLsm.CurrentCellAddress = New Drawing.Point(2, 6))
        ' The new line takes section 2 and the next nom, 5, with k 1 and zero sums, so the totals
        ' stay 31 90.
        Run(Sub() Assert.EndsWith(" / 0|2|4||3|21|60 / 0|2|5|B-03|1|0|0 = 31 90", Lines(f)))
        ' Ctrl+C and Ctrl+V copy and paste the line, and edit no cell; on the new row the paste goes below the last line, into its section.
        Click(f, 3, 6, Function() f.dgvLsm.CurrentCellAddress = New Drawing.Point(3, 6))
        Input("key ctrl+c", Function() Not f.dgvLsm.IsCurrentCellInEditMode)
        Click(f, 3, 7, Function() f.dgvLsm.CurrentRow.IsNewRow)
        ' Nine rows are eight lines plus the new row.
        Input("key ctrl+v", Function() f.dgvLsm.Rows.Count = 9)
        Run(Sub() Assert.Equal("6|1||Раздел №1||| / 0|1|1||1|0|0 / 0|1|2||1|5|15 / 0|1|3||1|5|15 / 6|2||Раздел №2||| / 0|2|4||3|21|60 / 0|2|5|B-03|1|0|0 / 0|2|6|B-03|1|0|0 = 31 90", Lines(f)))
        ' Esc in an edit begun in the new row leaves no line.
        Click(f, 3, 8, Function() f.dgvLsm.CurrentRow.IsNewRow)
        Input("key F2", Function() f.dgvLsm.IsCurrentCellInEditMode)
        Input("key Escape", Function() Not f.dgvLsm.IsCurrentCellInEditMode)
        ' The count is still nine, so no line was added.
        Run(Sub() Assert.Equal(9, f.dgvLsm.Rows.Count))
    End Sub

    <Fact>
    Public Sub J12_CopiesTheSelectedLinesTopDown()
        Dim f = Open()
        Run(Sub()
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 1)
                ' The current cell is set first, so the selection starts at row 1, as a drag
                ' would.
                For Each i In {1, 2, 3} ' as a drag downward selects them
                    f.dgvLsm.Rows(i).Selected = True
                Next
                Key(f, Keys.Control Or Keys.C)
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 5)
                Key(f, Keys.Control Or Keys.V)
                ' The copies keep their kinds and come below the current line in order, taking
                ' section 2 and noms 5 to 7. The totals grow by 200+10+5 to 451 and by 600+30+15
                ' to 1350.
                Assert.EndsWith(" / 0|2|4||3|21|60 / 1|2|5|1.005|2|200|600 / 2|2|6|1.00501|1|10|30 / 0|2|7||1|5|15 = 451 1350", Lines(f))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletesTheSelectedLinesWithTheInsertionsOfASelectedPosition()
        Dim f = Open()
        Expect(Reply(DialogResult.Yes))
        Run(Sub()
                ' Row 3 is the section 1 line; rows 1, 3 and 4 are the position, that line and
                ' section 2's header.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 3)
                ' A header selected with them stays.
                For Each i In {1, 3, 4}
                    f.dgvLsm.Rows(i).Selected = True
                Next
                Menu(f, f.MDelL)
                ' Row 2, the position's insertion, is deleted with it although it was not
                ' selected; only section 2's line is left, so the totals are 21 60.
                Assert.Equal("6|1||Раздел №1||| / 6|2||Раздел №2||| / 0|2|4||3|21|60 = 21 60", Lines(f))
            End Sub)
    End Sub

    <Fact>
    Public Sub J13_AddsAndDeletesSectionsAndAnEmptiedEstimateGetsSection1Again()
        Dim f = Start("Sample")
        ' Each of the three Yes answers confirms one section delete.
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.Yes))
        Run(Sub()
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0).Nodes(0)
                ' Here the Sample's own "2.0" is used, holding section 1 with no lines.
                Press(f.BtnOpen)
                Menu(f, f.MNewLR)
                Press(f.BtnNew)
                ' BtnNew adds a section, as the menu's MNewLR does, and the new section's header
                ' becomes current.
                Assert.Equal(2, f.dgvLsm.CurrentCell.RowIndex)
                Assert.Equal("6|1||Раздел №1||| / 6|2||Раздел №2||| / 6|3||Раздел №3||| = 0 0", Lines(f))
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 1)
                Menu(f, f.MDelLR)
                Assert.Equal("6|1||Раздел №1||| / 6|3||Раздел №3||| = 0 0", Lines(f))
                Menu(f, f.MDelLR)
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 0)
                Menu(f, f.MDelLR)
                Assert.Equal("6|1||Раздел №1||| = 0 0", Lines(f))
                ' After the last delete empties the estimate, a fresh section 1 appears named
                ' "Новый раздел".
                Assert.Equal("Новый раздел", f.dgvLsm("naime", 0).Value)
            End Sub)
        Assert.Equal(3, Seen.Where(Function(x) x = "Удаление: Удалить весь текущий раздел?").Count())
    End Sub

    <Fact>
    Public Sub J14_AppliesACoefficientToTheEstimateAndToASectionAndRefusesABadOne()
        Dim f = Open()
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.Yes))
        Run(Sub()
                ' A point is accepted as the separator; the confirmation then shows the value as
                ' "1,5".
                f.TkfL.Text = "1.5"
                ' TkfL and TkfLR share this KeyDown handler, which is told apart by its sender.
                Handler(f, "TkfL_KeyDown", f.TkfL, New KeyEventArgs(Keys.Enter))
                Assert.Equal("", f.TkfL.Text)
                ' Every k is multiplied by 1.5. The line's 7.5 and 22.5 round half to even to 8
                ' and 22, giving totals 300+15+8+32 = 355 and 900+45+22+90 = 1057.
                Assert.Equal("6|1||Раздел №1||| / 1|1|1|1.005|3|300|900 / 2|1|2|1.00501|1,5|15|45 / 0|1|3||1,5|8|22 / 6|2||Раздел №2||| / 0|2|4||4,5|32|90 = 355 1057", Lines(f))
                ' Row 5 is section 2's line, so the section coefficient reaches only that section.
                f.dgvLsm.CurrentCell = f.dgvLsm(3, 5)
                f.TkfLR.Text = "2"
                Handler(f, "TkfL_KeyDown", f.TkfLR, New KeyEventArgs(Keys.Enter))
                ' k goes from 4,5 to 9, so s1 goes from 32 to 63 and s2 from 90 to 180; the totals
                ' become 355 − 32 + 63 = 386 and 1057 − 90 + 180 = 1147.
                Assert.EndsWith(" / 0|2|4||9|63|180 = 386 1147", Lines(f))
                f.TkfLR.Text = "два"
                Handler(f, "TkfL_KeyDown", f.TkfLR, New KeyEventArgs(Keys.Enter))
                f.TkfL.Text = "10000"
                Handler(f, "TkfL_KeyDown", f.TkfL, New KeyEventArgs(Keys.Enter))
                Assert.Equal("", f.TkfL.Text)
                ' Neither refused coefficient changed the totals.
                Assert.EndsWith(" = 386 1147", Lines(f))
            End Sub)
        Assert.StartsWith("Подтверждение!: Применить значение коэффициента (1,5) для сметы?", Seen(0))
        Assert.StartsWith("Подтверждение!: Применить значение коэффициента (2) для раздела сметы?", Seen(1))
        Assert.StartsWith("Ошибка!: Значение коэффициента не является числовым.", Seen(2))
        Assert.StartsWith("Ошибка!: Значение коэффициента неверно.", Seen(3))
    End Sub

    <Fact>
    Public Sub J15_TogglesTheHeaderFromTheMenuAndWithCtrlZ()
        Dim f = Open()
        Run(Sub()
                Assert.False(f.SplitLsm.Panel1Collapsed)
                Menu(f, f.MParam)
                Assert.True(f.SplitLsm.Panel1Collapsed)
                Assert.False(f.MParam.Checked)
                Key(f, Keys.Control Or Keys.Z)
                Assert.False(f.SplitLsm.Panel1Collapsed)
                Assert.True(f.MParam.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub J16_SavesTheFileAndItsIndexRow()
        Dim f = Open()
        Run(Sub()
                ' Typed goes through SelectedText, so the box sees an edit, not just a new Text.
                Typed(f.TNaimLsm, "Кровля корпуса 2")
                Typed(f.TNomerLsm, "12")
                f.Vid.SelectedIndex = 1
                ' Column 7 is e1, so the line's s1 becomes 50 with k 1; s1 rises from 236 − 5 + 50
                ' = 281 while s2 stays 705.
                Edit(f, 7, 3, "50")
                Press(f.BtnSave)
                Assert.Equal("Кровля корпуса 2", f.TreeDB.SelectedNode.Text)
            End Sub)
        ' Tip '0' with Nomer '2' is the index row for this estimate's file "2.0".
        Dim r = Row(Store("info.x"), "Folder", "Tip='0' and Nomer='2'")
        Assert.Equal({"Кровля корпуса 2", "12", "1", "281", "705"}, {r("Naim"), r("Nomm"), r("Vid"), r("S1"), r("S2")})
        Assert.Equal("50", Row(Store("2.0"), "sm", "nom='3'")("s1"))
        Dim h = Row(Store("2.0"), "Lsm", "")
        Assert.Equal({"Кровля корпуса 2", "12", "1", "281"}, {h("Naim"), h("Nomer"), h("Vid"), h("S1")})
        ' Saving with BtnSave asks nothing.
        Assert.Empty(Seen)
    End Sub

    <Fact>
    Public Sub J16_CarriesTheTotalsIntoTheObjectAndTheStroikaTheEstimateSitsIn()
        Dim f = Start("Sample")
        Dim s As TreeNode = Nothing
        Run(Sub()
                ' Nodes(2) is a root child that opens with BtnOpen and takes attached estimates
                ' through BtnAccept.
                s = f.TreeDB.Nodes(0).Nodes(2)
                f.TreeDB.SelectedNode = s
                Press(f.BtnOpen)
            End Sub)
        ' The attach dialog is answered by ticking every offered row, then OK.
        Expect(Sub(d)
                   Dim a = CType(d, frmAddSmO)
                   For Each r As DataRowView In CType(a.dgvSmO.DataSource, DataView)
                       r("ch") = True
                   Next
                   a.BtnOkAdd.PerformClick()
               End Sub)
        Run(Sub()
                Press(f.BtnAccept)
                Press(f.BtnSave)
                Press(f.BtnClose)
                ' "Смета на кровлю" sits in the стройка, "Смета на фундамент" in its object there.
                s = f.TreeDB.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Tag = "S1")
                f.TreeDB.SelectedNode = s.Nodes(0)
                f.MOpen.PerformClick()
                Assert.Equal("Смета на кровлю", f.TNaimLsm.Text)
                f.MInsL.PerformClick()
                ' MInsL leaves the new line at row 1; 1000 in e1 gives it s1 1000.
                Edit(f, 7, 1, "1000")
                Press(f.BtnSave)
                Press(f.BtnClose)
                f.TreeDB.SelectedNode = s.Nodes(1).Nodes(0)
                Press(f.BtnOpen)
                Assert.Equal("Смета на фундамент", f.TNaimLsm.Text)
                f.MInsL.PerformClick()
                ' Column 8 is e2, so 300 goes into the second sum.
                Edit(f, 8, 1, "300")
                ' With the kind at index 2, the saved 300 lands in the PR columns while SumSMR2
                ' stays 0.
                f.Vid.SelectedIndex = 2
            End Sub)
        Expect(Reply(DialogResult.Yes))
        ' The single Yes answers the save question on this close; the first estimate was saved
        ' with BtnSave and closed without asking.
        Run(Sub() Press(f.BtnClose))
        Dim st = Store("1.St")
        ' The estimate sitting in the стройка itself appears there as a Tip 4 line.
        Assert.Equal("1000", Row(st, "StrStroki", "Tip='4'")("SumSMR1"))
        Assert.Equal({"0", "300"}, {Row(Store("2.O1"), "OsmStroki", "Tip='2'")("SumSMR2"), Row(Store("2.O1"), "OsmStroki", "Tip='2'")("SumPR2")})
        ' The object's totals in its own file and in the стройка's Tip 3 line match.
        Assert.Equal({"0", "300"}, {Row(st, "StrStroki", "Tip='3'")("SumSMR2"), Row(st, "StrStroki", "Tip='3'")("SumPR2")})
        Assert.Equal(1, Seen.Where(Function(x) x = "Сохранение: Сохранить изменения в смете?").Count())
    End Sub

    <Fact>
    Public Sub J16_AnEstimateOpenedAfterAnotherKeepsItsOwnNameNumberAndKind()
        Dim f = Open() ' "Смета на кровлю" in the folder
        ' Setting pr to 10 in the object file makes it charge 10 % of its construction work, which
        ' dn() reads below.
        File.WriteAllText(Store("1.O"), File.ReadAllText(Store("1.O")).Replace("<pr>0</pr>", "<pr>10</pr>"))
        ClickAndType(f.TNomerLsm, Function() f.TNomerLsm.ClientRectangle, "key ctrl+a", "type LS-01")
        ' The click on the grid moves the focus off the number box, ending that edit before the
        ' save.
        ClickAndType(f.dgvLsm, Function() f.dgvLsm.GetCellDisplayRectangle(3, 0, False))
        Run(Sub()
                Press(f.BtnSave)
                Press(f.BtnClose)
                Assert.Empty(Seen)
                ' The tree still selects "Смета на кровлю", so this reopens the same estimate.
                Press(f.BtnOpen)
            End Sub)
        ClickAndType(f.dgvLsm, Function() f.dgvLsm.GetCellDisplayRectangle(6, 1, False), "type 3", "key Return")
        ClickAndType(f.TNaimLsm, Function() f.TNaimLsm.ClientRectangle, "key ctrl+a", "type Roof", "key Tab")
        ' The first close is answered Cancel, keeping the changes open; the second is answered Yes
        ' and saves them.
        Expect(Reply(DialogResult.Cancel), Reply(DialogResult.Yes))
        Run(Sub()
                Press(f.BtnClose)
                Press(f.BtnClose)
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0).Nodes(1).Nodes(0) ' "Смета на фундамент" in the object
                Press(f.BtnOpen)
            End Sub)
        ClickAndType(f.dgvLsm, Function() f.dgvLsm.GetCellDisplayRectangle(3, 1, False), "type 1.1", "key Return") ' a line typed
        ClickAndType(f.dgvLsm, Function() f.dgvLsm.GetCellDisplayRectangle(7, 1, False), "type 500", "key Return")
        Run(Sub() Press(f.BtnSave))
        Dim dn = Function() Row(Store("1.O"), "dn", "")("s1").ToString ' the object's charge, 10 % of its construction work
        ' With the typed line's e1 of 500 and k 1, the object charges 10 % of 500, which is 50.
        Dim charged = dn()
        ' The click on the combo's right edge opens its list; the next click picks the item one
        ' 16-pixel row below the top.
        ClickAndType(f.Vid, Function() New Drawing.Rectangle(f.Vid.Width - 10, 0, 10, f.Vid.Height))
        ClickAndType(f.Vid, Function() New Drawing.Rectangle(0, f.Vid.Height + 16, 60, 16)) ' "Оборудование"
        ' The foundation estimate still shows its own name and number, not "Roof" or "LS-01" from
        ' the estimate opened before it.
        Run(Sub() Assert.Equal({"Смета на фундамент", "без номера", "1"}, {f.TNaimLsm.Text, f.TNomerLsm.Text, CStr(f.Vid.SelectedValue)}))
        Expect(Reply(DialogResult.Yes))
        Run(Sub() Press(f.BtnClose))
        Dim line = Function(file As String, table As String, filter As String, nomer As String)
                       Dim r = Row(Store(file), table, filter)
                       Return r("Naim") & "|" & r(nomer) & "|" & r("Vid")
                   End Function
        ' The first three entries are the foundation estimate as seen from the object, the index
        ' and its file; the last two are the roof estimate in the index and in its own file.
        Assert.Equal({"Смета на фундамент|без номера|1", "Смета на фундамент|без номера|1", "Смета на фундамент|без номера|1", "Roof|LS-01|0", "Roof|LS-01|0"},
                     {line("1.O", "OsmStroki", "Nomer='1'", "Nomm"), line("info.x", "Folder", "Tip='2' and Nomer='1'", "Nomm"), line("1.1", "Lsm", "", "Nomer"), line("info.x", "Folder", "Tip='0' and Nomer='2'", "Nomm"), line("2.0", "Lsm", "", "Nomer")})
        Assert.Equal({"50", "0"}, {charged, dn()}) ' equipment takes its amount out of the charge's base
    End Sub
End Class
