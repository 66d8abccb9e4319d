''' <summary>
''' Lists the free local estimates (info.x rows with Tip 0) of the open object's folder. After OK,
''' ResultValue holds the view whose "v" column is 1 for each ticked row.
''' </summary>
Public Class frmAddSm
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
        ' A tick still held by the grid is written into its row first.
        dgvSm.EndEdit()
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

    Private Sub frmAddSm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim selnode As TreeNode = frmM.TreeDB.SelectedNode
        Dim folder As String
        Dim dvm As DataView
        Dim dr As DataRow
        Dim i As Integer

        ' An object inside a стройка lies one level deeper, so its folder is the grandparent (as
        ' OpenSm and SaveOsm find it).
        If Mid(selnode.Parent.Tag, 1, 1) = "P" Then
            folder = selnode.Parent.Text
        Else
            folder = selnode.Parent.Parent.Text
        End If
        dsFol.ReadXmlSchema(sPath & "\dsFol.xsd")
        ReadXmlFile(dsFol, smPath & "\" & folder & "\info.x")
        ' The grid's check boxes tick the Boolean "ch"; "v", the mark the caller reads, follows it:
        ' 1 means ticked.
        dsFol.Tables(0).Columns.Add("ch", GetType(Boolean))
        For Each dr In dsFol.Tables(0).Rows
            dr("ch") = False
        Next
        dsFol.Tables(0).Columns.Add("v", GetType(Byte), "IIF(ch, 1, 0)")

        dv = New DataView(dsFol.Tables(0))
        ' Estimates added earlier and not yet saved are still Tip 0 in info.x but already in the
        ' object's grid; they are left out, since SaveOsm can move each file only once.
        dvm = frmM.DgSmeta.DataSource
        For i = 0 To dvm.Count - 1
            If dvm(i)("Tip") = 0 Then
                dv.RowFilter = "Tip=0 and Nomer=" & dvm(i)("Nomer")
                If dv.Count > 0 Then dv(0).Delete()
            End If
        Next
        dsFol.AcceptChanges()
        dv.RowFilter = "Tip=0"
        dv.Sort = "Nomm"
        dgvSm.DataSource = dv
    End Sub

    ''' <summary>
    ''' The kind is shown by its name.
    ''' </summary>
    Private Sub dgvSm_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvSm.CellFormatting
        If e.ColumnIndex = VidA.Index AndAlso Not IsDBNull(e.Value) Then
            e.Value = frmM.mdtvid.Rows(e.Value)("NVid")
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' A click on a tick is written into the row at once.
    ''' </summary>
    Private Sub dgvSm_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvSm.CurrentCellDirtyStateChanged
        If dgvSm.IsCurrentCellDirty Then dgvSm.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
End Class
