''' <summary>
''' Lists the free local estimates (info.x Tip 0) and free objects (Tip 1, handed back with Vid 3)
''' of the open стройка's folder. After OK, ResultValue holds the view whose "v" column is 1 for
''' each ticked row and whose "Gl" column holds the chapter (1 to 7) chosen for it.
''' </summary>
Public Class frmAddSmO
    Dim dsFol As New DataSet
    Dim dv As DataView
    Private moResultValue As Object
    Public Property ResultValue() As Object
        Get
            ResultValue = moResultValue
        End Get
        Set(ByVal Value As Object)
            moResultValue = Value
        End Set
    End Property

    Private Sub BtnEscAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEscAdd.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK with nothing ticked behaves like Cancel.
    ''' </summary>
    Private Sub BtnOkAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOkAdd.Click
        Dim i, n As Integer
        ' A tick or chapter not yet written into its row is written first.
        dgvSmO.EndEdit()
        Me.BindingContext(dv).EndCurrentEdit()
        For i = 0 To dv.Count - 1
            If dv(i)("v") = 1 Then n += 1
        Next
        If n > 0 Then
            Me.DialogResult = DialogResult.OK
            ResultValue = dv
            Me.Hide()
        Else
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub frmAddSmO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dvm As DataView
        Dim dr As DataRow
        Dim i As Integer

        dsFol.ReadXmlSchema(sPath & "\dsFol.xsd")
        ' A стройка lies directly in its folder.
        ReadXmlFile(dsFol, smPath & "\" & frmM.TreeDB.SelectedNode.Parent.Text & "\info.x")
        ' The grid's check boxes tick the Boolean "ch"; "v", the mark the caller reads, follows it:
        ' 1 means ticked. "Gl" exists only here too. Every row starts unticked in chapter 2.
        dsFol.Tables(0).Columns.Add("ch", GetType(Boolean))
        dsFol.Tables(0).Columns.Add("Gl", GetType(Byte))
        For Each dr In dsFol.Tables(0).Rows
            dr("ch") = False
            dr("Gl") = 2
            ' An object is handed back with Vid 3, so AddSmO takes its sums from the object's file.
            If dr("Tip") = 1 Then dr("Vid") = 3
        Next
        dsFol.Tables(0).Columns.Add("v", GetType(Byte), "IIF(ch, 1, 0)")

        dv = New DataView(dsFol.Tables(0))
        ' Estimates and objects added earlier and not yet saved are still Tip 0 / Tip 1 in info.x
        ' but already in the стройка's grid; they are left out, since SaveStr can move each file
        ' only once.
        dvm = frmM.dgStr.DataSource
        For i = 0 To dvm.Count - 1
            If dvm(i)("Tip") = 0 Or dvm(i)("Tip") = 1 Then
                dv.RowFilter = "Tip=" & dvm(i)("Tip") & " and Nomer=" & dvm(i)("Nomer")
                If dv.Count > 0 Then dv(0).Delete()
            End If
        Next
        dsFol.AcceptChanges()
        dv.RowFilter = "Tip=0 or Tip=1"
        dv.Sort = "Tip,Nomm"

        ' The list below the grid chooses the chapter of the current row.
        CbGl.DataSource = frmM.mdtgl ' the chapters 1 to 7 of the main form
        CbGl.DisplayMember = "n"
        CbGl.ValueMember = "p"
        CbGl.DataBindings.Add(New Binding("SelectedValue", dv, "Gl", True, DataSourceUpdateMode.OnPropertyChanged))
        dgvSmO.DataSource = dv
    End Sub

    ''' <summary>
    ''' The kind and the chapter are shown by their names.
    ''' </summary>
    Private Sub dgvSmO_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvSmO.CellFormatting
        If IsDBNull(e.Value) Then Exit Sub
        If e.ColumnIndex = VidO.Index Then
            e.Value = frmM.mdtvid.Rows(e.Value)("NVid")
            e.FormattingApplied = True
        ElseIf e.ColumnIndex = GlO.Index Then
            e.Value = frmM.mdtgl.Rows(e.Value - 1)("n")
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' A click on a tick is written into the row at once.
    ''' </summary>
    Private Sub dgvSmO_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvSmO.CurrentCellDirtyStateChanged
        If dgvSmO.IsCurrentCellDirty Then dgvSmO.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
End Class
