''' <summary>J21: printing a local estimate, an object estimate and a стройка through PrintSm into the report window.</summary>
Public Class PrintTests
    ''' <summary>The report window with this title (the stand-in titles it with ReportName).</summary>
    Private Function Report(ByVal title As String) As Form
        ' Matches the caption exactly; SingleOrDefault throws when two open windows share it, so
        ' each test disposes a report before the next print opens another with the same caption.
        Dim r = Application.OpenForms.Cast(Of Form).SingleOrDefault(Function(x) x.Text = title)
        Assert.NotNull(r)
        Return r
    End Function

    Private Function Text(ByVal r As Form, ByVal name As String) As String
        ' Searches the whole control tree, nested containers included, and expects exactly one
        ' Label with that name; Single throws on none or more than one.
        Return r.Controls.Find(name, True).OfType(Of Label).Single().Text
    End Function

    Private Function Rows(ByVal r As Form, ByVal table As String, ByVal column As String) As String()
        ' The grid must be bound directly to a DataTable; any other DataSource makes the cast
        ' fail.
        Dim t As DataTable = CType(r.Controls.Find(table, True).OfType(Of DataGridView).Single().DataSource, DataTable)
        ' Every cell becomes text through ToString, so a DBNull cell reads as an empty string.
        Return t.Rows.Cast(Of DataRow).Select(Function(x) x(column).ToString).ToArray()
    End Function

    ''' <summary>Opens the node at this path of the first folder (BtnOpen).</summary>
    Private Sub Open(ByVal f As frmMain, ByVal ParamArray path() As Integer)
        ' Each index picks a child of the previous node, starting from the first top-level folder:
        ' Open(f, 1, 0) opens the first child of the folder's second item.
        Dim n As TreeNode = f.TreeDB.Nodes(0)
        For Each i In path
            n = n.Nodes(i)
        Next
        f.TreeDB.SelectedNode = n
        Press(f.BtnOpen)
    End Sub

    <Fact>
    Public Sub LocalEstimatePrintsSectionsApartFromItsLines()
        Dim f = Start("Print")
        Run(Sub()
                Open(f, 1, 0) ' Корпус А / Смета на отделку
                ' Row 4 is the fifth row of the open estimate; renaming it without saving shows
                ' whether the report uses the unsaved data.
                f.mdsSm.Tables("sm").Rows(4)("n") = "Стяжка М150" ' an edit not yet saved
                Press(f.BtnPrint)
                Dim r = Report("Локальная смета")
                Assert.Equal("Составлен в ценах 2000 г. и в ценах на ноябрь 2016 г.", Text(r, "Uroven"))
                Assert.Equal("Наименование объекта: Корпус А", Text(r, "NameOb"))
                Assert.Equal("Вид сметы: Оборудование", Text(r, "VidSm"))
                ' The two section headers land in the rr grid with their number in R, and only the
                ' three ordinary lines reach sm, against the five rows of the open table.
                Assert.Equal({"Раздел №1. Стены", "Раздел №2. Полы"}, Rows(r, "rr", "Rn"))
                Assert.Equal({"1", "2"}, Rows(r, "rr", "R"))
                Assert.Equal({"Штукатурка", "Окраска", "Стяжка М150"}, Rows(r, "sm", "n"))
                ' the report works on a copy: the open estimate keeps its headers and its unsaved edit
                Assert.Equal(5, f.mdsSm.Tables("sm").Rows.Count)
                Assert.True(f.mdsSm.HasChanges())
                Assert.True(f.BtnPrint.Enabled)
            End Sub)
        Assert.Empty(Seen)
    End Sub

    <Fact>
    Public Sub LocalEstimateNamesTheStroykaItSitsInAndNoObjectWhenFree()
        Dim f = Start("Print")
        Run(Sub()
                Open(f, 2, 0) ' Микрорайон / Смета на сети
                Press(f.BtnPrint)
                Assert.Equal("Наименование объекта: Микрорайон", Text(Report("Локальная смета"), "NameOb"))
                ' Disposing the first report leaves Report a single window to find after the next
                ' print.
                Report("Локальная смета").Dispose()
                Press(f.BtnClose)
                ' The estimate that lies directly in the folder belongs to no стройка or object,
                ' so nothing follows the colon.
                Open(f, 0) ' Смета на забор, in the folder itself
                Press(f.BtnPrint)
                Assert.Equal("Наименование объекта: ", Text(Report("Локальная смета"), "NameOb"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ObjectEstimatePrintsFromButtonAndMenu()
        Dim f = Start("Print")
        Run(Sub()
                Open(f, 1)
                ' The same object is printed once from the button and once from the menu; each
                ' pass disposes its report.
                For Each act As Action In {Sub() Press(f.BtnPrint), Sub() f.MOsmPrint.PerformClick()}
                    act()
                    Dim r = Report("Объектная смета")
                    Assert.Equal("Составлен в ценах 2000 г. и в ценах на ноябрь 2016 г.", Text(r, "Uroven"))
                    Assert.Equal({"Корпус А"}, Rows(r, "Osm", "Naim"))
                    Assert.Equal({"Смета на отделку"}, Rows(r, "OsmStroki", "Naim"))
                    r.Dispose()
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub StroykaPrintsTheSummaryFromButtonMenuAndTotals()
        Dim f = Start("Print")
        ' The third route prints from the frmSvod window opened by BtnKfStr: its answer clicks
        ' MPrint there and then closes the window.
        Dim prints As New List(Of Action) From {Sub() Press(f.BtnPrint), Sub() f.MStrPrint.PerformClick(),
            Sub()
                Expect(Sub(d)
                           CType(d, frmSvod).MPrint.PerformClick()
                           d.Close()
                       End Sub)
                f.BtnKfStr.PerformClick()
            End Sub}
        Run(Sub()
                Open(f, 2)
                For Each act As Action In prints
                    act()
                    Dim r = Report("Сводный сметный расчет")
                    Assert.Equal("Составлен в ценах 2000 г. и в ценах на ноябрь 2016 г.", Text(r, "Uroven"))
                    Assert.Equal({"Микрорайон"}, Rows(r, "Str", "Naim"))
                    Assert.Equal({"Смета на сети"}, Rows(r, "StrStroki", "Naim"))
                    r.Dispose()
                Next
            End Sub)
        Assert.Empty(Unexpected)
    End Sub
End Class
