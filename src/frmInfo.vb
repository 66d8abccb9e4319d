' Shows details for one analog object or one work complex, read from the Jet database at mbPath.
' On load, the key and caption come either from the current row and tree node of frmBB or from
' frmM's text boxes. An object's descriptions are loaded into dt, shown in dg with a custom table
' style, and its indicators into dtP, shown in dgvP. Both tables are kept in dsKart for printing.
' A work complex shows only one description text. FormatGridRow and dg_SizeChanged restyle dg
' after binding.
Imports System.Data.OleDb

Public Class frmInfo
    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sh, sh_m As Int16
        Dim dt As New DataTable("analo")
        Dim dtP As New DataTable("analP")
        Dim dv As DataView
        Dim workComplex As Boolean = False
        Dim da As OleDbDataAdapter
        Dim SelectCom As String
        Dim sm As String = ""

        ' With rInf equal to 2, column 0 of frmBB's current row chooses the path: the value 2
        ' means a work complex keyed by columns 2 and 3, anything else means an object keyed by
        ' column 1. Any other rInf takes the key and caption from frmM.
        If rInf = 2 Then
            If frmBB.DgBB(0, frmBB.DgBB.CurrentRow.Index).Value = 2 Then
                workComplex = True
                sh_m = frmBB.DgBB(2, frmBB.DgBB.CurrentRow.Index).Value
                sh = frmBB.DgBB(3, frmBB.DgBB.CurrentRow.Index).Value
            Else
                sh = frmBB.DgBB(1, frmBB.DgBB.CurrentRow.Index).Value
                sm = frmBB.TreeBB.SelectedNode.Text
            End If
        Else
            sh = frmM.TShifr.Text
            sm = frmM.TNaimSm.Text
            LOpisD.Visible = True
        End If

        If Not workComplex Then

            ' The left join keeps the analog row even with no analogi_opis rows, in which case npp
            ' comes back as DBNull; that case is tested further down to hide dg.
            SelectCom = "Select aa.m_opis,aa.m,aa.objem,aa.objem_podz,aa.plos,aa.etazh,aa.h_etazh,ao.npp,ao.n_opis,ao.opis,aa.naim From analogi aa Left Join analogi_opis ao On  aa.kod0=ao.kod0 Where part=0 and aa.kod0=" & sh & " Order by ao.npp"
            da = New OleDbDataAdapter(SelectCom, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
            Try
                ' A failed query leaves the table empty: its error is shown, then the form closes below.
                da.Fill(dt)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            dv = New DataView(dt)
            ' With no analog rows for this key the form closes before any control is filled.
            If dv.Count = 0 Then
                MessageBox.Show("Нет данных по объекту-аналогу " & sh & ".", "Информация", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Exit Sub
            End If

            ' A failure here only reports the error: dtP stays empty and the form still opens.
            SelectCom = "Select npp,npp_sort,n_pokaz,Ed_izm,Kolvo From analogi_pokaz Where kod0=" & sh & " Order by npp_sort"
            da = New OleDbDataAdapter(SelectCom, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
            Try
                da.Fill(dtP)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Rows auto-size so multi-line cells show fully, and the header font is a bold copy of
            ' the default cell font.
            dgvP.DataSource = dtP
            dgvP.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders)
            dgvP.ColumnHeadersDefaultCellStyle.Font = New Font(dgvP.DefaultCellStyle.Font.Name, dgvP.DefaultCellStyle.Font.Size, FontStyle.Bold)

            LOpis.Text = "Основные объемно-планировочные показатели"
            TOpis.Visible = False
            BtnSvod.Visible = True
            btnPrint.Visible = True
            Me.Text += " - " & sm
            dgvP.Visible = True

            ' Only the first row is checked; a DBNull npp there means the join found no
            ' description rows.
            If Not IsDBNull(dv(0).Item("npp")) Then


                Dim mTS As New DataGridTableStyle
                Dim tColumn As FormattableTextBoxColumn
                ' The mapping name must equal dt's TableName "analo" for dg to apply this style to
                ' the bound view.
                mTS.MappingName = "analo"

                tColumn = New FormattableTextBoxColumn
                tColumn.MappingName = "npp"
                tColumn.HeaderText = "№"
                tColumn.Width = 20
                ' Each column raises SetCellFormat per cell, so every column is coloured through
                ' FormatGridRow.
                AddHandler tColumn.SetCellFormat, AddressOf FormatGridRow
                mTS.GridColumnStyles.Add(tColumn)

                tColumn = New FormattableTextBoxColumn
                tColumn.MappingName = "n_opis"
                tColumn.HeaderText = "Конструктивный элемент"
                tColumn.Width = 170
                AddHandler tColumn.SetCellFormat, AddressOf FormatGridRow
                mTS.GridColumnStyles.Add(tColumn)

                tColumn = New FormattableTextBoxColumn
                tColumn.MappingName = "opis"
                tColumn.HeaderText = "Описание"
                tColumn.Width = 370
                tColumn.TextBox.ScrollBars = ScrollBars.Vertical
                AddHandler tColumn.SetCellFormat, AddressOf FormatGridRow
                mTS.GridColumnStyles.Add(tColumn)

                mTS.HeaderForeColor = Color.SteelBlue
                mTS.PreferredRowHeight = 35
                mTS.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
                dg.TableStyles.Add(mTS)
                ' The description column takes the remaining width, e.g. an 800-pixel grid gives
                ' 555; dg_SizeChanged repeats this formula.
                dg.TableStyles("analo").GridColumnStyles("opis").Width = dg.Width - 245
                ' The view is read-only, so dg offers no editing, adding or deleting.
                dv.AllowEdit = False
                dv.AllowNew = False
                dv.AllowDelete = False
                dg.DataSource = dv
                dg.Visible = True
            Else
                dg.Visible = False
            End If
            ' dsKart is rebuilt only on this path; the print button that uses it is hidden on the
            ' work-complex path.
            dsKart = New DataSet("dsKart")
            dsKart.Tables.Add(dt)
            dsKart.Tables.Add(dtP)
            
        Else 'workComplex
            ' Only the first matching row's opis is displayed.
            SelectCom = "Select opis From u_opis Where nomer=" & sh_m & " and n_tab=" & sh
            da = New OleDbDataAdapter(SelectCom, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mbPath)
            Try
                da.Fill(dt)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Ошибка", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            If dt.Rows.Count = 0 Then
                MessageBox.Show("Нет описания комплекса работ.", "Информация", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Exit Sub
            End If
            TOpis.Text = dt.Rows(0)("opis").ToString
            LOpis.Text = "Описание комплекса работ"
            TOpis.Visible = True
            BtnSvod.Visible = False
            btnPrint.Visible = False
            dg.Visible = False
            dgvP.Visible = False
        End If
 

    End Sub

    ''' <summary>
    ''' Selected rows keep default colours. In the current row, columns 0 and 2 get a beige
    ''' background and steel-blue text. In other rows only column 2 turns beige, so column 1 is
    ''' never recoloured.
    ''' </summary>
    Private Sub FormatGridRow(ByVal sender As Object, ByVal e As DataGridFormatCellEventArgs)
        ' Do not format the row if it is selected.
        If dg.IsSelected(e.Row) Then
            Return
        Else
            ' Set grid cell backcolor, forecolor based on coditions

            If (e.Column = 0 Or e.Column = 2) And e.Row = dg.CurrentRowIndex Then

                e.BackBrush = Brushes.Beige
                e.ForeBrush = Brushes.SteelBlue

            ElseIf e.Column = 2 Then
                e.BackBrush = Brushes.Beige
            End If
        End If
    End Sub


    Private Sub dg_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg.SizeChanged
        ' The style is absent when no description rows were found or before Load adds it, so the
        ' resize is skipped then.
        If Not dg.TableStyles("analo") Is Nothing Then
            dg.TableStyles("analo").GridColumnStyles("opis").Width = dg.Width - 245
        End If

    End Sub

    Private Sub BtnSvod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSvod.Click
        ' Opened modally with this form as owner, so this form waits until it closes.
        Dim frmSTab As New frmSTab
        frmSTab.Owner = Me
        frmSTab.ShowDialog()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Prints both tables held in dsKart, passed with the name "dsKart".
        PrintSm(dsKart, "dsKart")
    End Sub


End Class
