Imports System.Reflection

''' <summary>J1-J9: the estimate store in the main window's tree.</summary>
Public Class StoreTests
    ''' <summary>
    ''' The main window of the current test; every test sets it from Start first, and the helpers
    ''' below read it.
    ''' </summary>
    Private f As frmMain

    Private Function Node(ByVal text As String, Optional ByVal nodes As TreeNodeCollection = Nothing) As TreeNode
        ' Depth-first and pre-order, starting at the top-level nodes when no collection is passed.
        ' It returns the first exact match, so of two nodes with the same text the earlier one in
        ' the walk wins, and Nothing when there is none.
        For Each n As TreeNode In If(nodes, f.TreeDB.Nodes)
            If n.Text = text Then Return n
            Dim found = Node(text, n.Nodes)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub Sel(ByVal text As String)
        ' A name missing from the tree sets the selection to Nothing.
        Run(Sub() f.TreeDB.SelectedNode = Node(text))
    End Sub

    ''' <summary>A file of the temp store, read by the test itself.</summary>
    Private Function StoreFile(ByVal name As String) As String
        ' Callers join folder and file with a backslash, as in "Стройки\info.x"; every backslash
        ' becomes a forward slash for the Linux file system.
        Return (smPath & "\" & name).Replace("\", "/")
    End Function

    ''' <summary>The rows of a store folder's (or a Linux path's) info.x as "Tip Nomer Ext Naim".</summary>
    Private Function Index(ByVal folder As String) As String()
        Dim ds As New DataSet
        ' The schema is loaded first so the columns are typed. A path starting with "/" is an
        ' absolute folder, such as an exchange folder; any other text names a folder inside the
        ' store.
        ds.ReadXmlSchema(sPath.Replace("\", "/") & "/dsFol.xsd")
        ds.ReadXml(If(folder.StartsWith("/"), folder & "/info.x", StoreFile(folder & "\info.x")))
        ' Rows keep their file order; "0 2 0 Кровля" is Tip 0, Nomer 2, Ext 0 and Naim Кровля.
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Tip") & " " & r("Nomer") & " " & r("Ext") & " " & r("Naim"))).ToArray()
    End Function

    ''' <summary>Types into TNaim as a person does, so the edit can be undone.</summary>
    Private Sub Type(ByVal text As String)
        ' Paste replaces the whole selection, so Type("") leaves the field empty.
        f.TNaim.SelectAll()
        f.TNaim.Paste(text)
    End Sub

    <Fact>
    Public Sub J1_EachKindShowsItsOwnIndexRowNameNumberAndKind()
        f = Start("Store")
        Dim shown As New List(Of String)
        ' The lambda is declared before it is assigned so it can call itself. For each node it
        ' records the name, the number or "-" while TNomer is hidden, and the kind only while
        ' VidLsm is shown.
        Dim walk As Action(Of TreeNode) = Sub(n)
                                              f.TreeDB.SelectedNode = n
                                              shown.Add(f.TNaim.Text & " " & If(f.TNomer.Visible, f.TNomer.Text, "-") & If(f.VidLsm.Visible, " " & f.VidLsm.Text, ""))
                                              For Each c As TreeNode In n.Nodes
                                                  walk(c)
                                              Next
                                          End Sub
        Run(Sub() walk(Node("Стройки")))
        ' The order is the pre-order walk: a parent comes before its children, e.g. "Гараж 1-1-0"
        ' just before its "Смета на ворота 2-2-1 СМР".
        Assert.Equal({"Стройки -", "Смета на забор 0-1-0 СМР", "Гараж 1-1-0", "Смета на ворота 2-2-1 СМР", "Школа 5-1-0", "Смета на стены 4-1-1 Оборудование",
                      "Корпус 3-2-1", "Смета на окна 2-3-2 Прочие затраты"}, shown)
    End Sub

    ''' <summary>Answers frmIns: the kind's radio button, the name, OK.</summary>
    Private Function Create(ByVal kind As Func(Of frmIns, RadioButton), ByVal name As String) As Action(Of Form)
        ' Each returned answer handles one frmIns dialog: it checks the kind's radio button, sets
        ' the name and presses OK.
        Return Sub(d)
                   kind(CType(d, frmIns)).Checked = True
                   CType(d, frmIns).TNaim.Text = name
                   CType(d, frmIns).BtnOkIns.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub J2_CreateFolderStroikaObjectAndEstimatesWithFreeNumbers()
        f = Start("Store")
        Sel("Смета на окна")
        ' Five answers, used in order: four by the BtnNew presses, the last by the MCreate menu
        ' item.
        Expect(Create(Function(d) d.rbP, "Новая папка"), Create(Function(d) d.rbS, "Стройка"), Create(Function(d) d.rbOb, "Объект"), Create(Function(d) d.rbLs, "Смета А"), Create(Function(d) d.rbLs, "Смета Б"))
        For i = 1 To 4
            Run(Sub() Press(f.BtnNew))
        Next
        Run(Sub() f.MCreate.PerformClick())
        Assert.Empty(Unexpected)
        ' The new folder is placed before the bin, which stays last.
        Assert.Equal({"Архив", "Стройки", "Новая папка", "Корзина"}, f.TreeDB.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.True(File.Exists(StoreFile("Новая папка\info.x")))
        Dim folder = Node("Стройки").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & " " & CStr(n.Tag)).ToArray()
        Assert.Equal({"Смета на забор L1", "Гараж O1", "Школа S1", "Стройка S2", "Объект O3", "Смета А L2", "Смета Б L3"}, folder)
        ' Skip(7) drops the seven rows the index already had, so only the four new rows are
        ' compared, in the order they were created.
        Assert.Equal({"5 2 0 Стройка", "1 3 0 Объект", "0 2 0 Смета А", "0 3 0 Смета Б"}, Index("Стройки").Skip(7).ToArray())
        ' Each new item also gets a file named by its number and its kind: стройка 2 is 2.St,
        ' object 3 is 3.O, and estimates 2 and 3 are 2.0 and 3.0.
        For Each file In {"2.St", "3.O", "2.0", "3.0"}
            Assert.True(IO.File.Exists(StoreFile("Стройки\" & file)), file)
        Next
    End Sub

    <Fact>
    Public Sub J3_RenameAnItemAndAFolderAnEmptyNameOrNoGivesTheOldBack()
        f = Start("Sample")
        Sel("Смета на кровлю")
        ' Three answers for three rename questions: Yes for the estimate and the folder, No for
        ' the object.
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.No))
        Run(Sub()
                Type("Кровля")
                f.BtnOk.PerformClick()
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0)
                Type("Объекты 2016")
                f.BtnOk.PerformClick()
                f.TreeDB.SelectedNode = Node("Жилой дом")
                ' An empty name is refused without a question and the old name comes back, so four
                ' OK presses record only three questions.
                Type("")
                f.BtnOk.PerformClick()
                Assert.Equal("Жилой дом", f.TNaim.Text)
                Type("Дом")
                f.BtnOk.PerformClick()
                Assert.Equal("Жилой дом", f.TNaim.Text)
                ' Leaving the object after the refused edits raises no fourth question.
                f.TreeDB.SelectedNode = Node("Квартал 5")
            End Sub)
        Assert.Equal({"Переименовать смету?", "Переименовать папку?", "Переименовать объект?"}, Texts())
        Assert.Equal("Кровля", f.TreeDB.Nodes(0).Nodes(0).Text)
        Assert.Equal("Объекты 2016", f.TreeDB.Nodes(0).Text)
        ' Renaming the folder renames its directory: the index is found under the new name and the
        ' old directory is gone.
        Assert.Contains("0 2 0 Кровля", Index("Объекты 2016"))
        Assert.Contains("1 1 0 Жилой дом", Index("Объекты 2016"))
        Assert.False(Directory.Exists(StoreFile("Объекты 2015")))
        ' The estimate's own file 2.0 also gets the new Naim.
        Assert.Contains("<Naim>Кровля</Naim>", File.ReadAllText(StoreFile("Объекты 2016\2.0")))
    End Sub

    ''' <summary>Holds Shift down or lets it go, in Mono's X11 key state that Control.ModifierKeys reads.</summary>
    Private Sub Shift(ByVal down As Boolean)
        ' Reflection into Mono's private XplatUI driver reaches the keyboard's key_state_table, an
        ' array indexed by virtual key. &H10 is VK_SHIFT, and the &H80 bit marks a key as down,
        ' the bit Control.ModifierKeys reads.
        Dim any = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static Or BindingFlags.Instance
        Dim driver = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetField("driver", any).GetValue(Nothing)
        Dim keyboard = driver.GetType().GetField("Keyboard", any).GetValue(driver)
        CType(keyboard.GetType().GetField("key_state_table", any).GetValue(keyboard), Byte())(&H10) = If(down, &H80, 0)
    End Sub

    ''' <summary>BtnDel with Shift held.</summary>
    Private Sub DeleteWithShift()
        Shift(True)
        Try
            Press(f.BtnDel)
        Finally
            ' Shift is released in Finally, so a failing press cannot leave it held for later
            ' steps or tests.
            Shift(False)
        End Try
    End Sub

    Private Function Files(ByVal folder As String) As String()
        ' File names are sorted so the result does not depend on the order of the directory
        ' listing.
        Return Directory.GetFiles(StoreFile(folder)).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray()
    End Function

    Private Function Texts() As String()
        ' Keeps what follows the first ": " of each recorded message, e.g. "Поиск: Достигнут конец
        ' списка." becomes "Достигнут конец списка.".
        Return Seen.Select(Function(s) s.Substring(s.IndexOf(": ") + 2)).ToArray()
    End Function

    <Fact>
    Public Sub J4_DeleteToTheBinForGoodInTheBinOrWithShiftAndEmptyFoldersOnly()
        f = Start("Sample")
        ' The answers go in the order the dialogs appear: Yes and OK for the failed first attempt,
        ' which is why the check below skips its two messages; Yes for each of the next three
        ' deletions; the new-folder dialog; OK for the refusal to delete a non-empty folder; Yes
        ' for the empty one.
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.Yes), Create(Function(d) d.rbP, "Пустая"), Reply(DialogResult.OK), Reply(DialogResult.Yes))
        Run(Sub()
                ' A move that fails (the file is missing) keeps the object in its folder, to go once it is back.
                File.Move(StoreFile("Объекты 2015\1.O"), StoreFile("1.O"))
                f.TreeDB.SelectedNode = Node("Жилой дом")
                Press(f.BtnDel)
                File.Move(StoreFile("1.O"), StoreFile("Объекты 2015\1.O"))
                Press(f.BtnDel)
                f.TreeDB.SelectedNode = Node("Старая смета")
                ' An item already in the bin is deleted for good, after a question of its own.
                Press(f.BtnDel)
                f.TreeDB.SelectedNode = Node("Смета на кровлю")
                ' With Shift held, the estimate is deleted for good and does not go to the bin.
                DeleteWithShift()
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0)
                Press(f.BtnNew)
                ' The folder still selected holds data, so the delete is refused with a message.
                Press(f.BtnDel)
                f.TreeDB.SelectedNode = Node("Пустая")
                f.MDel.PerformClick()
            End Sub)
        Assert.Empty(Unexpected)
        Assert.Equal({"Поместить - Жилой дом в корзину?", "Вы хотите удалить - Старая смета из корзины." & vbLf & "Продолжить?",
                      "Вы хотите удалить - Смета на кровлю" & vbLf & "Продолжить?", "", "Удаление папки - Объекты 2015 невозможно." & vbLf & "Папка содержит данные!",
                      "Вы хотите удалить - Пустая" & vbLf & "Продолжить?"}, Texts().Skip(2).ToArray())
        Assert.Equal({"Объекты 2015", "Корзина"}, f.TreeDB.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.False(Directory.Exists(StoreFile("Пустая")))
        Dim bin = Node("Корзина")
        Assert.Equal(1, bin.Nodes.Count)
        ' The object goes to the bin with its estimate still under it, and both tags get the x
        ' prefix.
        Assert.Equal("xO1 xL1", bin.Nodes(0).Tag & " " & bin.Nodes(0).Nodes(0).Tag)
        Assert.Equal({"1 1 0 Жилой дом", "2 1 1 Смета на фундамент"}, Index("Корзина"))
        Assert.Equal({"5 1 0 Квартал 5"}, Index("Объекты 2015"))
        ' Its files 1.O and 1.1 move to the bin with it.
        Assert.Equal({"1.1", "1.O", "info.x"}, Files("Корзина"))
        Assert.Equal({"1.St", "info.x"}, Files("Объекты 2015"))
    End Sub

    <Fact>
    Public Sub J5_RestoreFromTheBinIntoItsFolderMadeAgainWhenGone()
        f = Start("Sample")
        ' Six answers, used in order: the delete, then the failed first restore and its error,
        ' then the two restores that succeed.
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.Yes))
        Run(Sub()
                f.TreeDB.SelectedNode = Node("Жилой дом")
                Press(f.BtnDel)
                ' A move that fails (the file is missing) keeps the entry in the bin, to be restored once it is back.
                File.Move(StoreFile("Корзина\1.O"), StoreFile("1.O"))
                f.TreeDB.SelectedNode = Node("Жилой дом")
                f.MUnDel.PerformClick()
                File.Move(StoreFile("1.O"), StoreFile("Корзина\1.O"))
                ' Renaming the source folder means no folder of the old name is left, so the
                ' restore below must make Объекты 2015 again; it appears after the renamed folder
                ' and before the bin.
                f.TreeDB.SelectedNode = f.TreeDB.Nodes(0)
                Type("Объекты 2016")
                f.BtnOk.PerformClick()
                f.TreeDB.SelectedNode = Node("Жилой дом")
                f.MUnDel.PerformClick()
                f.TreeDB.SelectedNode = Node("Старая смета")
                ' Старая смета, already in the bin in the sample, goes back to the same folder on
                ' a free number, L3 with file 3.0.
                f.MUnDel.PerformClick()
            End Sub)
        Assert.Empty(Unexpected)
        Assert.Equal({"Объекты 2016", "Объекты 2015", "Корзина"}, f.TreeDB.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Dim folder = f.TreeDB.Nodes(1)
        Assert.Equal("Жилой дом O1 Смета на фундамент L1 Старая смета L3", String.Join(" ", folder.Nodes(0).Text, folder.Nodes(0).Tag, folder.Nodes(0).Nodes(0).Text, folder.Nodes(0).Nodes(0).Tag, folder.Nodes(1).Text, folder.Nodes(1).Tag))
        Assert.Equal(0, Node("Корзина").Nodes.Count)
        ' Rows are added in the order of the restores.
        Assert.Equal({"1 1 0 Жилой дом", "2 1 1 Смета на фундамент", "0 3 0 Старая смета"}, Index("Объекты 2015"))
        Assert.Empty(Index("Корзина"))
        Assert.Equal({"1.1", "1.O", "3.0", "info.x"}, Files("Объекты 2015"))
    End Sub

    ''' <summary>Right-clicks a node as a person opens its context menu.</summary>
    Private Sub RightClick(ByVal n As TreeNode)
        ' EnsureVisible scrolls the node into view so Bounds lie in the visible area. The click
        ' point is 2 pixels inside its top-left corner, so the hit test lands on this node.
        n.EnsureVisible()
        ' The right-button event goes to the form's TreeDB_MouseDown just as a mouse click would
        ' raise it.
        Handler(f, "TreeDB_MouseDown", f.TreeDB, New MouseEventArgs(MouseButtons.Right, 1, n.Bounds.X + 2, n.Bounds.Y + 2, 0))
    End Sub

    ''' <summary>A node as "text tag" with its children in brackets.</summary>
    Private Function Tree(ByVal n As TreeNode) As String
        ' Recursive; a node without children has no brackets, e.g. "Гараж O1 [Смета на ворота
        ' L2]".
        Return n.Text & " " & CStr(n.Tag) & If(n.Nodes.Count = 0, "", " [" & String.Join(", ", n.Nodes.Cast(Of TreeNode).Select(Function(c) Tree(c))) & "]")
    End Function

    <Fact>
    Public Sub J6_CopyAndPasteAnEstimateAnObjectAndAStroikaWithNewNumbers()
        f = Start("Store")
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.Yes))
        Run(Sub()
                ' Each item is copied from Стройки and pasted on Склад, an object in Архив; as the
                ' questions show, the paste lands in the folder Архив itself.
                For Each item In {"Смета на забор", "Гараж", "Школа"}
                    RightClick(Node(item))
                    f.MCopy.PerformClick()
                    RightClick(Node("Склад"))
                    f.MPaste.PerformClick()
                Next
            End Sub)
        Assert.Equal({"Вставить смету - Смета на забор в папку - Архив?", "Вставить объект - Гараж в папку - Архив?", "Вставить стройку - Школа в папку - Архив?"}, Texts())
        ' A pasted top item is named "(копия) " plus its name and its new number; items under it
        ' keep their names and get numbers that are free in Архив.
        Assert.Equal("Архив P [Старая смета L1, Склад O1, Двор S1, (копия) Смета на забор2 L2, (копия) Гараж2 O2 [Смета на ворота L2], " &
                     "(копия) Школа2 S2 [Смета на стены L1, Корпус O3 [Смета на окна L3]]]", Tree(f.TreeDB.Nodes(0)))
        Assert.Equal({"0 2 0 (копия) Смета на забор2", "1 2 0 (копия) Гараж2", "2 2 2 Смета на ворота", "5 2 0 (копия) Школа2", "4 1 2 Смета на стены", "3 3 2 Корпус", "2 3 3 Смета на окна"}, Index("Архив").Skip(3).ToArray())
        Assert.Equal({"1.0", "1.L2", "1.O", "1.St", "2.0", "2.2", "2.O", "2.St", "3.3", "3.O2", "info.x"}, Files("Архив"))
        ' The new name is also written into the стройка's own file 2.St.
        Assert.Contains("<Naim>(копия) Школа2</Naim>", File.ReadAllText(StoreFile("Архив\2.St")))
    End Sub

    <Fact>
    Public Sub J7_SearchWithAndOrRepeatedToTheEndOfTheList()
        f = Start("Sample")
        ' Two OKs for the two end-of-list messages.
        Expect(Reply(DialogResult.OK), Reply(DialogResult.OK))
        Dim found As New List(Of String)
        Run(Sub()
                Press(f.BtnFind)
                Assert.Same(f.TabFind, f.Tab.SelectedTab)
                f.tNaim1.Text = "СМЕТА"
                f.tNaim2.Text = "фундамент"
                ' Index 0 needs both fragments, and matching ignores case, since "СМЕТА" finds
                ' "Смета на фундамент".
                f.usl.SelectedIndex = 0
                ' The second press finds no further match: the end-of-list message appears and the
                ' selection stays on the first hit.
                For i = 1 To 2
                    f.BtnStart.PerformClick()
                    found.Add(f.TreeDB.SelectedNode.Text)
                Next
                f.usl.SelectedIndex = 1
                f.tNaim1.Text = "кровл"
                f.tNaim2.Text = "дом"
                ' Either fragment is enough: the presses step to Смета на кровлю, then Жилой дом,
                ' and the third reaches the end with Жилой дом kept.
                For i = 1 To 3
                    f.BtnStart.PerformClick()
                    found.Add(f.TreeDB.SelectedNode.Text)
                Next
                ' An empty fragment matches nothing with "either".
                f.tNaim1.Text = "дом"
                f.tNaim2.Text = ""
                f.BtnStart.PerformClick()
                found.Add(f.TreeDB.SelectedNode.Text)
            End Sub)
        Assert.Equal({"Смета на фундамент", "Смета на фундамент", "Смета на кровлю", "Жилой дом", "Жилой дом", "Жилой дом"}, found)
        Assert.Equal({"Поиск: Достигнут конец списка.", "Поиск: Достигнут конец списка."}, Seen)
    End Sub

    ''' <summary>A new empty folder outside the store, with its Linux path.</summary>
    Private Function TempDir() As String
        ' A GUID in "N" format, 32 hex digits, makes the folder name unique for each call.
        Dim d = Path.Combine(Path.GetTempPath(), "wa2-x-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Answers a Mono common dialog (folder or file chooser): sets what the person picks, then OK.</summary>
    Private Function Choose(ByVal pick As Action(Of CommonDialog)) As Action(Of Form)
        Return Sub(d)
                   ' The form passed in is Mono's window for the dialog; its private owner field
                   ' holds the CommonDialog, whose value is set before the window is closed.
                   pick(CType(d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d), CommonDialog))
                   ' Setting DialogResult closes the modal window with OK.
                   d.DialogResult = DialogResult.OK
               End Sub
    End Function

    <Fact>
    Public Sub J8_ExportIntoTheChosenFolderObmen()
        f = Start("Store")
        Dim target = TempDir()
        For Each item In {"Смета на забор", "Гараж", "Школа"}
            ' Only for Гараж does the chosen path already end in Обмен, yet all three exports land
            ' in target/Обмен and share one info.x.
            Expect(Choose(Sub(d) CType(d, FolderBrowserDialog).SelectedPath = If(item = "Гараж", target & "/Обмен", target)), Reply(DialogResult.Yes), Reply(DialogResult.OK))
            Run(Sub()
                    RightClick(Node(item))
                    f.MExp.PerformClick()
                End Sub)
        Next
        Assert.Empty(Unexpected)
        Assert.Equal({"Экспорт сметы - Смета на забор?", "Экспорт произведен!"}, Texts().Skip(1).Take(2).ToArray())
        Dim exchange = target & "/Обмен"
        Assert.Equal({"1.0", "1.L1", "1.O", "1.St", "2.1", "2.O1", "3.2", "info.x"}, Directory.GetFiles(exchange).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray())
        Assert.Equal({"0 1 0 Смета на забор", "1 1 0 Гараж", "2 2 1 Смета на ворота", "5 1 0 Школа", "4 1 1 Смета на стены", "3 2 1 Корпус", "2 3 2 Смета на окна"}, Index(exchange))
    End Sub

    <Fact>
    Public Sub J9_ImportFromTheChosenExchangeFolderAndDeleteThere()
        f = Start("Store")
        ' The whole Стройки folder is copied out, its index included, to act as an exchange folder
        ' outside the store.
        Dim exchange = TempDir() & "/Обмен"
        Directory.CreateDirectory(exchange)
        For Each file In Directory.GetFiles(StoreFile("Стройки"))
            IO.File.Copy(file, exchange & "/" & Path.GetFileName(file))
        Next
        ' chPath is emptied so the first frmChange has no folder chosen before.
        chPath = ""
        Dim imported As String = Nothing
        ' BeginInvoke queues the steps until the window's message loop is running; the dialogs
        ' they open take the answers that follow in this Expect call, in order.
        Expect(Sub(d) d.BeginInvoke(New MethodInvoker(
            Sub()
                Dim c = CType(d, frmChange)
                Dim pick = Sub(item As String) c.TreeDB.SelectedNode = c.TreeDB.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = item)
                ' BtnFolder opens the file chooser, which is answered with the exchange index
                ' info.x.
                c.BtnFolder.PerformClick()
                For Each item In {"Смета на забор", "Школа", "Гараж"}
                    pick(item)
                    c.BtnDo.PerformClick()
                Next
                ' Records the icon of every exchange item after the imports.
                imported = String.Join(" ", c.TreeDB.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.ImageIndex))
                c.Close()
            End Sub)),
            Choose(Sub(d) CType(d, OpenFileDialog).FileName = exchange & "/info.x"),
            Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.OK))
        ' One Yes and one OK for each of the three imports.
        Run(Sub() Press(f.BtnImp))
        ' Opened again on the folder chosen before: Cancel in the folder dialog keeps it, and what was imported.
        Expect(Sub(d) d.BeginInvoke(New MethodInvoker(
            Sub()
                Dim c = CType(d, frmChange)
                Try
                    ' The chooser gets Cancel, so the folder from the first run stays.
                    c.BtnFolder.PerformClick()
                    For Each item In {"Гараж", "Школа"}
                        c.TreeDB.SelectedNode = c.TreeDB.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = item)
                        ' Importing Гараж a second time adds a second object, Гараж23 O3, next to
                        ' the first; MDel removes Школа from the exchange folder.
                        If item = "Гараж" Then c.BtnDo.PerformClick() Else c.MDel.PerformClick()
                    Next
                    ' An unreadable exchange catalog cancels the import and leaves the earlier import of that number alone.
                    Dim kept = IO.File.ReadAllText(exchange & "/info.x")
                    IO.File.WriteAllText(exchange & "/info.x", "-")
                    c.TreeDB.SelectedNode = c.TreeDB.Nodes(0).Nodes(0)
                    c.BtnDo.PerformClick()
                    ' The index is put back before the window closes.
                    IO.File.WriteAllText(exchange & "/info.x", kept)
                Finally
                    c.Close()
                End Try
            End Sub)),
            Reply(DialogResult.Cancel), Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.OK))
        Run(Sub() Press(f.BtnImp))
        Assert.Empty(Unexpected)
        Assert.Equal({"Импорт сметы - Смета на забор?", "Импорт произведен!", "Импорт стройки - Школа?", "Импорт произведен!", "Импорт объекта - Гараж?", "Импорт произведен!", "", "",
                      "Импорт объекта - Гараж?", "Импорт произведен!", "Вы хотите удалить - Школа" & vbCrLf & "Продолжить?",
                      "Импорт сметы - Смета на забор?", "Импорт отменен"}, Texts().Skip(2).ToArray())
        Assert.Equal("7 7 7", imported)
        Assert.Equal("Импорт P [Смета на забор L1, Школа S1 [Смета на стены L1, Корпус O2 [Смета на окна L3]], Гараж O1 [Смета на ворота L2], Гараж23 O3 [Смета на ворота L2]]", Tree(f.TreeDB.Nodes(2)))
        Assert.Equal({"0 1 0 Смета на забор", "5 1 0 Школа", "4 1 1 Смета на стены", "3 2 1 Корпус", "2 3 2 Смета на окна", "1 1 0 Гараж", "2 2 1 Смета на ворота", "1 3 0 Гараж23", "2 2 3 Смета на ворота"}, Index("Импорт"))
        Assert.Equal({"1.0", "1.L1", "1.O", "1.St", "2.1", "2.3", "2.O1", "3.2", "3.O", "info.x"}, Files("Импорт"))
        ' Only the rows and files of Школа are gone from the exchange folder.
        Assert.Equal({"0 1 0 Смета на забор", "1 1 0 Гараж", "2 2 1 Смета на ворота"}, Index(exchange))
        Assert.Equal({"1.0", "1.O", "2.1", "info.x"}, Directory.GetFiles(exchange).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub AStroikaGoesToTheBinAndBackWithItsObjectsOnFreeNumbers()
        f = Start("Store")
        ' Eight answers for the refusals and questions below, used in order.
        Expect(Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.Yes))
        Run(Sub()
                ' An object of a стройка goes only with it: with Shift, and in the bin.
                f.TreeDB.SelectedNode = Node("Корпус")
                DeleteWithShift()
                ' Склад, Гараж and Школа each go to the bin on a question.
                For Each item In {"Склад", "Гараж", "Школа"}
                    f.TreeDB.SelectedNode = Node(item)
                    Press(f.BtnDel)
                Next
                ' In the bin each item keeps its children, and every tag has the x prefix.
                Assert.Equal("Корзина P [Склад xO1, Гараж xO2 [Смета на ворота xL2], Школа xS1 [Смета на стены xL1, Корпус xO3 [Смета на окна xL3]]]", Tree(Node("Корзина")))
                Assert.Equal({"1.L1", "1.O", "1.St", "2.2", "2.O", "3.3", "3.O1", "info.x"}, Files("Корзина"))
                ' Inside the bin the object of a стройка cannot be deleted on its own either; this
                ' is the second refusal counted below.
                f.TreeDB.SelectedNode = Node("Корпус")
                Press(f.BtnDel)
                f.TreeDB.SelectedNode = Node("Школа")
                ' Restoring Школа brings back its whole subtree; Склад and Гараж stay in the bin.
                f.MUnDel.PerformClick()
            End Sub)
        Assert.Empty(Unexpected)
        Assert.Equal(2, Texts().Count(Function(t) t.StartsWith("Удаление сметы - Корпус невозможно.")))
        Assert.Equal("Стройки P [Смета на забор L1, Школа S1 [Смета на стены L1, Корпус O3 [Смета на окна L3]]]", Tree(Node("Стройки")))
        ' The restored objects take numbers that are free in Стройки, Корпус becoming O3 with file
        ' 3.O1.
        Assert.Equal({"0 1 0 Смета на забор", "5 1 0 Школа", "4 1 1 Смета на стены", "3 3 1 Корпус", "2 3 3 Смета на окна"}, Index("Стройки"))
        Assert.Equal({"1.0", "1.L1", "1.St", "3.3", "3.O1", "info.x"}, Files("Стройки"))
    End Sub
End Class
