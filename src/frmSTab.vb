' Shows the rows of analogi_svod for one kod0 value in the dgSvod grid, colouring each row by its
' level in the code hierarchy. On load, the kod0 value and the window title come from frmM or from
' frmBB, depending on rInf. The rows are read over OleDb from the Jet database at mbPath and
' passed to RC.MSmNewR_Click before being bound. dg_CellFormatting then styles each cell from the
' row's sh code.
Imports System.Data.OleDb

Public Class frmSTab

    Private Sub frmSTab_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim k As Short
        Dim dt1 As New DataTable("analo")

        ' When rInf is 1 the code and title come from frmM's text boxes; otherwise they come from
        ' column 1 of frmBB's current grid row and its selected tree node.
        If rInf = 1 Then
            k = frmM.TShifr.Text
            Me.Text = frmM.TNaimSm.Text
        Else
            k = frmBB.DgBB.Item(1, frmBB.DgBB.CurrentRow.Index).Value
            Me.Text = frmBB.TreeBB.SelectedNode.Text
        End If

        Dim sql1 As String
        ' sh is "1." plus kod0 as three digits and kod1, kod2 and kod3 as two digits each. For
        ' example, kod0=5, kod1=3, kod2=0, kod3=0 gives "1.0050300". Rows with Vsego of zero or
        ' less are left out.
        sql1 = "Select '1.' & format(kod0,'000') & format(kod1,'00') & format(kod2,'00') & format(kod3,'00') as sh,o_name,edizm,objem,e_bVsego,e_Vsego,bVsego,Vsego,round(bVsego_P,2) as bVsego_P,round(Vsego_P,2) as Vsego_P,round(bVsego_M,2) as bVsego_M,round(Vsego_M,2) as Vsego_M,prim as namer From analogi_svod Where Vsego>0 and kod0=" & k & " Order by kod1,kod2,kod3"

        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter(sql1, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)

        Try
            da.Fill(dt1)
            RC.MSmNewR_Click(dt1, "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The handler is attached before DataSource is set, so the first paint is already styled.
        AddHandler dgSvod.CellFormatting, AddressOf dg_CellFormatting

        ' With auto-generation off, only the columns defined on dgSvod are shown.
        dgSvod.AutoGenerateColumns = False
        dgSvod.DataSource = dt1

        dgSvod.ColumnHeadersDefaultCellStyle.Font = New Font(dgSvod.DefaultCellStyle.Font.Name, dgSvod.DefaultCellStyle.Font.Size, FontStyle.Bold)
        dgSvod.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgSvod.RowsDefaultCellStyle.SelectionBackColor = Color.DodgerBlue
        dgSvod.RowsDefaultCellStyle.SelectionForeColor = Color.White

        dgSvod.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)

        ' Sorting by kod1, kod2, kod3 puts a row with all three zero first, if one exists, so
        ' freezing row 0 keeps it in view while scrolling.
        If dgSvod.Rows.Count > 0 Then
            dgSvod.Rows.Item(0).Frozen = True
            ' Mono paints a row with a divider blank (.NET draws the divider below the cells): none there
            If Environment.OSVersion.Platform <> PlatformID.Unix Then dgSvod.Rows.Item(0).DividerHeight = 3
        End If

    End Sub
    Private Sub dg_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        ' Column 0 holds sh, so every cell in a row gets the same style.
        Dim s As String = dgSvod.Rows(e.RowIndex).Cells.Item(0).Value
        ' The first zero segment sets the level: kod1 is at position 6, kod2 at 8 and kod3 at 10.
        ' For "1.0050300", kod1 is "03" and kod2 is "00", so the row is blue.
        If Mid(s, 6, 2) = "00" Then
            e.CellStyle.BackColor = Color.GhostWhite
            e.CellStyle.ForeColor = Color.Navy
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
        ElseIf Mid(s, 8, 2) = "00" And Mid(s, 6, 2) <> "00" Then
            e.CellStyle.BackColor = Color.DodgerBlue
            e.CellStyle.ForeColor = Color.White
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Regular)
        ElseIf Mid(s, 10, 2) = "00" Then
            e.CellStyle.BackColor = Color.Beige
            e.CellStyle.ForeColor = Color.Navy
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Regular)
        Else
            e.CellStyle.BackColor = Color.White
            e.CellStyle.ForeColor = Color.Navy
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Regular)
        End If
    End Sub
End Class
