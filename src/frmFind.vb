Imports System.Data.OleDb
''' <summary>
''' Поиск показателя: finds catalogue positions by the beginning of their code or by all the words
''' given (in any case) in their name, and shows the chosen one in frmBB. Opened modeless, one at a
''' time (frmFindBB).
''' </summary>
Public Class frmFind
    ''' <summary>Every position of the catalogue, read and decoded at the first search.</summary>
    Dim dtAll As DataTable

    Private Sub frmFind_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        frmFindBB = Nothing
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rows whose current price is "0" are left out, as frmBook hides them.
    ''' </summary>
    Private Sub BtnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFind.Click
        Dim txt As String = Trim(TFind.Text)
        If txt = "" Then Exit Sub
        If dtAll Is Nothing Then
            dtAll = New DataTable("obosn")
            Dim da As New OleDbDataAdapter("Select part,shifr,nomer,n_tab,kod,Obosn,Namer,Ed_izm,bVsego,Vsego " _
                & "From obosn order by part,shifr,nomer,n_tab,kod", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
            da.Fill(dtAll)
            RC.MSmNewR_Click(dtAll, "")
        End If
        Dim words() As String = txt.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim dtF As DataTable = dtAll.Clone()
        For Each r As DataRow In dtAll.Rows
            If r("Vsego").ToString() = "0" Then Continue For
            Dim ok As Boolean
            If RbKod.Checked Then
                ok = r("obosn").ToString().StartsWith(txt, StringComparison.OrdinalIgnoreCase)
            Else
                ok = True
                For Each w As String In words
                    If InStr(r("namer").ToString(), w, CompareMethod.Text) = 0 Then ok = False : Exit For
                Next
            End If
            If ok Then dtF.ImportRow(r)
        Next
        DgvF.DataSource = dtF
        LCount.Text = "Найдено: " & dtF.Rows.Count
    End Sub

    ''' <summary>
    ''' Opens the tree of frmBB down to the position's table as a person would, selects the table
    ''' and then the position's row. Part I: P1, A otdel,
    ''' B razdel, T shifr, the row of the sheet (nomer); parts II and III: P part, H shifr, S nomer,
    ''' O otdel, R razdel, T n_tab, the row of kod.
    ''' </summary>
    Private Sub BtnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnShow.Click, DgvF.DoubleClick
        If DgvF.CurrentRow Is Nothing Or frmBB Is Nothing Then Exit Sub
        Dim r As DataRowView = DgvF.CurrentRow.DataBoundItem
        Dim dtS As New DataTable
        Dim da As OleDbDataAdapter
        Dim path() As String
        If r("part") = 1 Then
            da = New OleDbDataAdapter("Select otdel,razdel From structura Where part=1 and shifr=?", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
            da.SelectCommand.Parameters.Add("shifr", OleDbType.SmallInt, 0, "shifr")
            da.SelectCommand.Parameters(0).Value = r("shifr")
            da.Fill(dtS)
            If dtS.Rows.Count = 0 Then Exit Sub
            path = New String() {"P1", "A" & dtS.Rows(0)("otdel"), "B" & dtS.Rows(0)("razdel"), "T" & r("shifr")}
        Else
            da = New OleDbDataAdapter("Select otdel,razdel From structura Where part=? and shifr=? and nomer=? and n_tab=?", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
            da.SelectCommand.Parameters.Add("part", OleDbType.SmallInt, 0, "part")
            da.SelectCommand.Parameters.Add("shifr", OleDbType.SmallInt, 0, "shifr")
            da.SelectCommand.Parameters.Add("nomer", OleDbType.SmallInt, 0, "nomer")
            da.SelectCommand.Parameters.Add("n_tab", OleDbType.SmallInt, 0, "n_tab")
            da.SelectCommand.Parameters(0).Value = r("part")
            da.SelectCommand.Parameters(1).Value = r("shifr")
            da.SelectCommand.Parameters(2).Value = r("nomer")
            da.SelectCommand.Parameters(3).Value = r("n_tab")
            da.Fill(dtS)
            If dtS.Rows.Count = 0 Then Exit Sub
            path = New String() {"P" & r("part"), "H" & r("shifr"), "S" & r("nomer"), "O" & dtS.Rows(0)("otdel"), "R" & dtS.Rows(0)("razdel"), "T" & r("n_tab")}
        End If

        ' Each level is expanded in turn: BeforeExpand has TreeIzm load its children. Selecting
        ' the table then raises BeforeSelect, and TreeIzm fills the positions grid.
        Dim nodes As TreeNodeCollection = frmBB.TreeBB.Nodes
        Dim node As TreeNode = Nothing
        For Each tag As String In path
            node = Nothing
            For Each n As TreeNode In nodes
                If n.Tag = tag Then node = n : Exit For
            Next
            If node Is Nothing Then Exit Sub
            If node.Nodes.Count > 0 Then node.Expand()
            nodes = node.Nodes
        Next
        frmBB.TreeBB.SelectedNode = node
        node.EnsureVisible()
        For Each row As DataGridViewRow In frmBB.DgBB.Rows
            If row.Cells("nomer").Value = r("nomer") And row.Cells("kod").Value = r("kod") Then
                frmBB.DgBB.CurrentCell = row.Cells("obosn")
                Exit For
            End If
        Next
        frmBB.Activate()
    End Sub
End Class
