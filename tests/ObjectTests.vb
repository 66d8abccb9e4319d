''' <summary>J17-J20: object, стройка, "Итоги" and the edition gates, on the fixture store Osm (folder "Квартал 7").</summary>
Public Class ObjectTests
    Private Function Node(f As frmMain, tag As String) As TreeNode
        Return f.TreeDB.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = tag)
    End Function
    Private Sub Open(f As frmMain, node As TreeNode)
        f.TreeDB.SelectedNode = node
        Press(f.BtnOpen)
    End Sub
    Private Function Lines(view As Object, ParamArray cols() As String) As String
        Dim v As DataView = If(TypeOf view Is DataView, view, view.DataSource)
        Return String.Join(" / ", v.Cast(Of DataRowView).Select(Function(r) String.Join(",", cols.Select(Function(c) r(c).ToString))))
    End Function
    Private Function Dn(f As frmMain, filter As String) As String
        Return Lines(New DataView(f.mdsSm.Tables("dn"), filter, "Gl,kn", DataViewRowState.CurrentRows), "Gl", "kn", "s1", "o1", "p1", "s2", "p2")
    End Function
    ''' <summary>Answers frmAddSm/frmAddSmO: ticks the rows of the given numbers (each with its chapter, if given), then OK.</summary>
    Private Function Tick(ParamArray nomm() As String) As Action(Of Form)
        Return Sub(d)
                   Dim g = CType(d.Controls.Cast(Of Control).First(Function(c) TypeOf c Is DataGridView), DataGridView)
                   Log.Add(Lines(g, "Nomm"))
                   For Each r As DataGridViewRow In g.Rows
                       For Each x In nomm.Where(Function(t) t.Split(":"c)(0) = CStr(r.Cells(1).Value))
                           g.CurrentCell = r.Cells(0)
                           r.Cells(0).Value = True
                           If x.Contains(":") Then CType(d.Controls("CbGl"), ComboBox).SelectedIndex = CInt(x.Split(":"c)(1)) - 1
                       Next
                   Next
                   CType(d.Controls("BtnOkAdd"), Button).PerformClick()
               End Sub
    End Function
    Private ReadOnly Log As New List(Of String)
    ''' <summary>Runs a script inside a modal form once its answer is done, so dialogs it opens get answered too.</summary>
    Private Function Later(script As Action(Of Form)) As Action(Of Form)
        Return Sub(d) d.BeginInvoke(New MethodInvoker(Sub() script(d)))
    End Function
    Private Function Store(file As String, Optional schema As String = "dsFol") As DataSet
        Dim ds As New DataSet
        ds.ReadXmlSchema(sPath.Replace("\", "/") & "/" & schema & ".xsd")
        ds.ReadXml(smPath.Replace("\", "/") & "/Квартал 7/" & file)
        Return ds
    End Function
    Private Function Index() As String
        Return Lines(New DataView(Store("info.x").Tables(0), "", "Tip,Nomer", DataViewRowState.CurrentRows), "Naim", "Tip", "Nomer", "Ext")
    End Function
    Private Function Files() As String
        Return String.Join(" ", Directory.GetFiles(smPath.Replace("\", "/") & "/Квартал 7").Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x, StringComparer.Ordinal))
    End Function
    Private Function Tree(n As TreeNode) As String
        Return String.Join(" ", n.Nodes.Cast(Of TreeNode).Select(Function(x) x.Text & If(x.Nodes.Count > 0, "(" & Tree(x) & ")", "")))
    End Function

    <Fact>
    Public Sub J17_ObjectAttachesFreesTakesAKfMovesRenumbersAndSaves()
        Dim f = Start("Osm")
        Expect(Tick("01-01", "02-01"))
        Run(Sub()
                Open(f, Node(f, "O1"))
                Press(f.BtnAccept)
                Assert.Equal("1,Смета Г,400, / 2,Смета Б,,200 / 3,Смета А,1000,", Lines(f.DgSmeta, "nom", "Naim", "SumSMR1", "SumOB1"))
                Assert.Equal({"1400", "200"}, {f.SumSMR1.Text, f.SumOB1.Text})
                f.DgSmeta.CurrentCell = f.DgSmeta(1, 0)
                f.DownO.PerformClick()
                Assert.Equal("Смета Б / Смета Г / Смета А", Lines(f.DgSmeta, "Naim"))
                Expect(Reply(DialogResult.Yes))
                f.MOsmDel.PerformClick()
                Assert.Equal("Смета Б / Смета А", Lines(f.DgSmeta, "Naim"))
                f.Kf.SelectedIndex = 2
                Assert.Equal({"5", "50", "250", "1050", "1000", "1 250", "6 050"}, {f.ProcKf.Text, f.SumKf1.Text, f.SumKf2.Text, f.SumSMR1.Text, f._Smr1.Text, f.TIt1.Text.Replace(ChrW(160), " "), f.TIt2.Text.Replace(ChrW(160), " ")})
                f.DgSmeta.CurrentCell = f.DgSmeta(1, 1)
                f.UpO.PerformClick()
                f.MOsmRenum.PerformClick()
                Assert.Equal("1,Смета А / 2,Смета Б", Lines(f.DgSmeta, "nom", "Naim"))
                Press(f.BtnSave)
                Assert.Equal("Смета А(L1) Смета Б(L2)", String.Join(" ", Node(f, "O1").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "(" & n.Tag & ")")))
            End Sub)
        Assert.Equal("1.1 1.O 1.St 2.1 2.O 3.0 3.O1 4.0 5.L1 6.2 info.x", Files())
        Assert.StartsWith("Смета В,0,3,0 / Смета Г,0,4,0 / Корпус,1,1,0 / Гараж,1,2,0 / Смета А,2,1,1 / Смета Б,2,2,1 / Смета Е,2,6,2", Index())
        Dim osm = Store("1.O", "dsOsm")
        Assert.Equal("1,1,2 / 2,2,2", Lines(New DataView(osm.Tables("OsmStroki"), "", "nom", DataViewRowState.CurrentRows), "nom", "Nomer", "Tip"))
        Assert.Equal("2,5,50,250", Lines(osm.Tables("dn").DefaultView, "k", "pr", "s1", "s2"))
    End Sub
End Class
