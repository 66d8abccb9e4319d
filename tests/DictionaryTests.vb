''' <summary>J31-J33: the six dictionaries of the Сервис menu (frmSpr), About, and closing the main window.</summary>
Public Class DictionaryTests
    ''' <summary>Opens a window from the Сервис menu; the modal window stays open for the test to work in.</summary>
    Private Function Open(ByVal f As frmMain, ByVal menu As MenuItem) As Form
        ' The queued handler captures the window when it opens.
        Dim d As Form = Nothing
        Expect(Sub(x) d = x)
        ' BeginInvoke lets the modal window open later without blocking Run.
        Run(Sub() f.BeginInvoke(New MethodInvoker(AddressOf menu.PerformClick)))
        ' Polls for up to 200 × 50 ms, that is 10 s, before giving up with the menu's text.
        For i = 1 To 200
            If d IsNot Nothing Then
                ' Clears Seen so that later asserts see only what happens after the window opened.
                Run(Sub() Seen.Clear())
                Return d
            End If
            Threading.Thread.Sleep(50)
        Next
        Throw New TimeoutException(menu.Text)
    End Function

    ''' <summary>Clicks a cell (column -1: the row's header) as the mouse does, scrolled into view first.</summary>
    Private Sub Click(ByVal g As DataGrid, ByVal row As Integer, ByVal col As Integer)
        ' Column -1 (the header) and column 0 both use column 1's bounds, which is enough to
        ' locate the row.
        Dim cell = g.GetCellBounds(row, Math.Max(col, 1))
        ' A cell above the top, or within 20 px of the bottom edge, is first made current, which
        ' scrolls it into view. Its bounds are then read again.
        If cell.Y < 0 OrElse cell.Bottom > g.ClientSize.Height - 20 Then
            g.CurrentCell = New DataGridCell(row, Math.Max(col, 1))
            cell = g.GetCellBounds(row, Math.Max(col, 1))
        End If
        ' The point is packed with y in the high 16 bits and x in the low bits. A cell at (50, 40)
        ' gives (43 << 16) Or 53. The header uses x = 3, at the grid's left edge.
        Dim xy = New IntPtr(((cell.Y + 3) << 16) Or If(col < 0, 3, cell.X + 3))
        ' Left button down (with the left button flag in wParam), then left button up at the same
        ' point.
        Handler(g, "WndProc", Message.Create(g.Handle, &H201, New IntPtr(1), xy))
        Handler(g, "WndProc", Message.Create(g.Handle, &H202, IntPtr.Zero, xy))
    End Sub

    ''' <summary>Clicks a cell and types into its editor as the keyboard does (WM_CHAR to the text box).</summary>
    Private Sub Type(ByVal g As DataGrid, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        Click(g, row, col)
        ' The editor is the text box of the column style, found through the table style named
        ' after the DataView's table.
        Dim tb = CType(g.TableStyles(CType(g.DataSource, DataView).Table.TableName).GridColumnStyles(col), DataGridTextBoxColumn).TextBox
        ' The selection is replaced by the first typed character, so the old value does not stay
        ' in front of the new text.
        tb.SelectAll()
        For Each ch In text
            ' One character message per char, carrying its UTF-16 code.
            Handler(tb, "WndProc", Message.Create(tb.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero))
        Next
    End Sub

    ''' <summary>Selects the row by its header and presses Delete.</summary>
    Private Sub Delete(ByVal g As DataGrid, ByVal row As Integer)
        Click(g, row, -1)
        Handler(g, "ProcessDialogKey", Keys.Delete)
    End Sub

    Private Function Rows(ByVal d As frmSpr) As String
        ' Rows are separated by " / " and fields by "|", in column order.
        Return String.Join(" / ", CType(d.dg.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) String.Join("|", r.Row.ItemArray)))
    End Function

    <Fact>
    Public Sub J31_EachServiceMenuOpensItsDictionary()
        Dim f = Start()
        Dim menus = {f.MenuVrem, f.MenuDop, f.MenuRezerv, f.MenuKf, f.MenuKoef, f.MenuDir}
        Dim seen As New List(Of String)
        For Each m In menus
            Dim d As frmSpr = Open(f, m)
            Run(Sub()
                    Dim dv = CType(d.dg.DataSource, DataView)
                    seen.Add(d.Text & "|" & dv.Table.TableName & "|" & dv.Count)
                    d.BtnOk.PerformClick()
                    Assert.False(d.Visible)
                End Sub)
        Next
        ' The window titles begin with a space. The counts are the dictionaries' rows at start.
        Assert.Equal({" Временные здания и сооружения|SprVrem|3", " Прочие работы и затраты|SprDop|3",
                      " Дополнительные начисления|SprRezerv|2", " Проценты к стоимости объекта|SprKf|4",
                      " Прогнозные коэффициенты инфляции|SprKoef|72", " Содержание дирекции (технадзор)|SprDir|2"}, seen)
        Assert.Empty(Unexpected)
    End Sub

    <Fact>
    Public Sub J31_EditsAddsAndDeletesRowsSavesThemOnCloseAndReadsThemBack()
        Dim f = Start()
        Dim d As frmSpr = Open(f, f.MenuDop)
        Dim defaults As New List(Of String) ' the button that has the focus when the prompt opens
        ' Each prompt answered this way records the text of the button that had focus, then closes
        ' with r.
        Dim answer = Function(r As DialogResult) CType(Sub(box As Form)
                                                             defaults.Add(box.ActiveControl.Text)
                                                             box.DialogResult = r
                                                         End Sub, Action(Of Form))
        ClickAndType(d.dg, Function() d.dg.GetCellBounds(0, 2), "type 2.5", "key Return") ' a point is taken for the comma on Enter
        ClickAndType(d.dg, Function() d.dg.GetCellBounds(3, 1), "type Guard", "key Tab", "type 1,2")
        Run(Sub()
                Click(d.dg, 0, 1) ' Tab left no text behind to go into this row's name
                ' The first delete prompt is answered No, so the row stays; the second is answered
                ' Yes.
                Expect(answer(DialogResult.No))
                Delete(d.dg, 1)
                Expect(answer(DialogResult.Yes))
                Delete(d.dg, 1)
                d.BtnOk.PerformClick()
            End Sub)
        Assert.Equal({"Удаление: Удалить выделенные записи?", "Удаление: Удалить выделенные записи?"}, UI.Seen)
        ' Both delete prompts opened with focus on the "No" button.
        Assert.Equal({"No", "No"}, defaults)
        Dim x = New DataSet
        x.ReadXml(sPath.Replace("\", "/") & "/SprDop.x")
        ' The counter in table Uniq stands at 4 after "Guard" took code 4.
        Assert.Equal("4", x.Tables("Uniq").Rows(0)("i"))
        d = Open(f, f.MenuDop)
        Run(Sub()
                ' Row 2 is gone. The grid shows the values with a comma: 2.5 typed becomes "2,5".
                Assert.Equal("1|Дополнительные затраты при производстве работ в зимнее время|2,5 / 3|Пусконаладочные работы (по сметному расчету)|0 / 4|Guard|1,2", Rows(d))
                Type(d.dg, 3, 1, "Ещё") ' the code goes on from the saved counter
                Click(d.dg, 0, 1)
                ' The new row takes code 5 from the saved counter, and its value defaults to 0.
                Assert.Equal("5|Ещё|0", String.Join("|", CType(d.dg.DataSource, DataView)(3).Row.ItemArray))
                Click(d.dg, 4, 1) ' the new row, left with nothing typed: Ok saves no row for it
            End Sub)
        ClickAndType(d.BtnOk, Function() d.BtnOk.ClientRectangle)
        x = New DataSet
        x.ReadXml(sPath.Replace("\", "/") & "/SprDop.x")
        ' The file stores 1.2 with a point, although the grid shows "1,2".
        Assert.Equal("3|Пусконаладочные работы (по сметному расчету)|0 / 4|Guard|1.2 / 5|Ещё|0", String.Join(" / ", x.Tables("SprDop").Rows.Cast(Of DataRow).Skip(1).Select(Function(r) String.Join("|", r.ItemArray))))
        d = Open(f, f.MenuDop) ' a value typed with a point into the new row, Ok clicked at once
        ClickAndType(d.dg, Function() d.dg.GetCellBounds(4, 1), "type Next", "key Tab", "type 2.7")
        ClickAndType(d.BtnOk, Function() d.BtnOk.ClientRectangle)
        x = New DataSet
        x.ReadXml(sPath.Replace("\", "/") & "/SprDop.x")
        Assert.Equal("Ещё|0 / Next|2.7", String.Join(" / ", x.Tables("SprDop").Rows.Cast(Of DataRow).Skip(3).Select(Function(r) r("Naim") & "|" & r("Pr"))))
        Assert.Empty(Unexpected)
    End Sub

    <Fact>
    Public Sub J31_ANewCoefficientTakesTheNextMonthAndThe2010To2011RowsAreProtected()
        Dim f = Start()
        Dim d As frmSpr = Open(f, f.MenuKoef)
        Run(Sub()
                ' Rows of 2010–2011 are refused with a message and no delete prompt.
                Delete(d.dg, 13) ' январь 2011
                Expect(Reply(DialogResult.Yes))
                ' The January 2012 row is deleted after Yes.
                Delete(d.dg, 24) ' январь 2012
                Click(d.dg, 71, 1) ' the new row, scrolled into view
            End Sub)
        ClickAndType(d.dg, Function() d.dg.GetCellBounds(71, 1), "key ctrl+a", "type 1.061") ' Ok clicked at once
        ClickAndType(d.BtnOk, Function() d.BtnOk.ClientRectangle)
        Assert.Equal({"Защита данных: Коэффициенты на 2010-2011 г. удалять нельзя!", "Удаление: Удалить выделенные записи?"}, UI.Seen)
        d = Open(f, f.MenuKoef)
        Run(Sub()
                Dim dv = CType(d.dg.DataSource, DataView)
                ' One row deleted and one added keep the count at 72.
                Assert.Equal(72, dv.Count)
                Assert.Equal("январь 2011|0,741", String.Join("|", dv(12).Row.ItemArray))
                Assert.Equal("февраль 2012|0,801", String.Join("|", dv(24).Row.ItemArray))
                ' The new row takes the month after the last one, January 2016, and keeps 1.061.
                Assert.Equal("январь 2016|1,061", String.Join("|", dv(71).Row.ItemArray))
                d.BtnOk.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub J31_ANonNumberIsRefusedInTheCellAndAtOk()
        Dim f = Start()
        Dim d As frmSpr = Open(f, f.MenuKf)
        Run(Sub()
                ' One OK for each error message the wrong value raises.
                Expect(Reply(DialogResult.OK), Reply(DialogResult.OK))
                Type(d.dg, 1, 2, "abc")
                Click(d.dg, 2, 1)
                ' After "abc" is refused, the cell keeps its value of 1.8.
                Assert.Equal(1.8D, d.dg(1, 2))
                Type(d.dg, 1, 2, "2x")
                Expect(Reply(DialogResult.OK), Reply(DialogResult.OK))
                ' Ok with "2x" is refused, so the window stays open.
                d.BtnOk.PerformClick()
                Assert.True(d.Visible)
                Type(d.dg, 1, 2, "2")
                d.BtnOk.PerformClick()
                Assert.False(d.Visible)
            End Sub)
        ' Every message seen is this one, and at least one was shown.
        Assert.All(UI.Seen, Sub(s) Assert.Equal("Ошибка!: Значение неверно." & vbCrLf & "Допускается использование символов '0123456789,'", s))
        Assert.NotEmpty(UI.Seen)
        Dim x = New DataSet
        x.ReadXml(sPath.Replace("\", "/") & "/SprKf.x")
        ' The accepted value "2" is what was saved.
        Assert.Equal("2", x.Tables("SprKf").Rows(1)("KfPr"))
    End Sub

    <Fact>
    Public Sub J32_AboutShowsItsTextAsksTheDesktopToOpenTheLinkAndClosesWithOk()
        ' A stand-in for the desktop's opener (xdg-open) first in PATH notes what it is asked to open; no browser starts.
        Dim bin = Path.Combine(Path.GetTempPath(), "wa2-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(bin)
        ' The script writes the arguments it gets to the file "opened".
        File.WriteAllText(bin & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$@"" > """ & bin & "/opened""" & vbLf)
        Process.Start("chmod", "+x " & bin & "/xdg-open").WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        ' The temporary folder goes first in PATH so its xdg-open is found. PATH is restored in
        ' Finally.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Dim f = Start()
            Dim about As frmAbout = Open(f, f.MenuAbout)
            Run(Sub()
                    Assert.StartsWith("Программа предназначена для составления сметной документации", about.TextBox.Text)
                    Assert.Equal(1, about.lnkWebSite.Links.Count)
                    ' Calls OnLinkClicked directly, with the label's only link.
                    Handler(about.lnkWebSite, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(about.lnkWebSite.Links(0)))
                    about.BtnOk.PerformClick()
                    Assert.False(about.Visible)
                End Sub)
            ' The opener runs as a separate process, so this waits up to 100 × 100 ms for the file
            ' to be written.
            For i = 1 To 100
                If File.Exists(bin & "/opened") AndAlso File.ReadAllText(bin & "/opened") <> "" Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("http://www.teosmeta.example", File.ReadAllText(bin & "/opened").Trim())
            Assert.Empty(Unexpected)
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
            Directory.Delete(bin, True)
        End Try
    End Sub

    ''' <summary>The estimate "Смета на фундамент" of the object "Жилой дом" open, its name typed anew.</summary>
    Private Function Changed() As frmMain
        Dim f = Start("Sample")
        Run(Sub()
                ' The first top node's second child's first child is the estimate to open.
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0).Nodes(1).Nodes(0)
                Press(f.BtnOpen)
                f.TNaimLsm.SelectAll()
                ' Retyping the name marks the estimate as changed.
                f.TNaimLsm.SelectedText = "Смета на фундамент и цоколь"
            End Sub)
        Return f
    End Function

    ''' <summary>The estimate's file, the object's file and the folder's index.</summary>
    Private Function Saved() As String
        Dim dir = smPath.Replace("\", "/") & "/Объекты 2015/"
        ' The three files are concatenated, so a change in any one of them alters the result.
        Return String.Concat({"1.1", "1.O", "info.x"}.Select(Function(n) File.ReadAllText(dir & n)))
    End Function

    <Fact>
    Public Sub J33_ClosingAsksToEndAndSavesTheChangedEstimateAsBtnSaveDoes()
        Dim f = Changed()
        ' BtnSave's output is the reference that closing must reproduce.
        Run(Sub() Press(f.BtnSave))
        Dim bySave = Saved()
        f = Changed()
        Dim before = Saved()
        ' No to "Завершить работу?" keeps the window open and writes nothing.
        Expect(Reply(DialogResult.No))
        Run(Sub() f.Close())
        Assert.Equal(before, Saved())
        ' Yes to ending, then Yes to saving the changed estimate.
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.Yes))
        Run(Sub()
                Assert.True(f.Visible)
                f.Close()
                Assert.False(f.Visible)
            End Sub)
        Assert.Equal({"Выход: Завершить работу?", "Выход: Завершить работу?", "Сохранение: Сохранить изменения в смете?"}, Seen)
        Assert.Contains("Смета на фундамент и цоколь", Saved())
        ' Closing wrote the same three files as BtnSave did.
        Assert.Equal(bySave, Saved())
    End Sub
End Class
