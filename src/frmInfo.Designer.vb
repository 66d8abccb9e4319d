<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LOpis As System.Windows.Forms.Label
    Friend WithEvents dg As System.Windows.Forms.DataGrid
    Friend WithEvents BtnSvod As System.Windows.Forms.Button
    Friend WithEvents LOpisD As System.Windows.Forms.Label
    Friend WithEvents dgvP As System.Windows.Forms.DataGridView
    Friend WithEvents npp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents n_pokaz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ed_izm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KolVo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents npp_sort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents TOpis As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.LOpis = New System.Windows.Forms.Label
        Me.dg = New System.Windows.Forms.DataGrid
        Me.TOpis = New System.Windows.Forms.TextBox
        Me.BtnSvod = New System.Windows.Forms.Button
        Me.LOpisD = New System.Windows.Forms.Label
        Me.dgvP = New System.Windows.Forms.DataGridView
        Me.npp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.n_pokaz = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ed_izm = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.KolVo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.npp_sort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LOpis
        '
        Me.LOpis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LOpis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LOpis.Location = New System.Drawing.Point(60, 4)
        Me.LOpis.Name = "LOpis"
        Me.LOpis.Size = New System.Drawing.Size(720, 20)
        Me.LOpis.TabIndex = 5
        Me.LOpis.Text = "Основные объемно-планировочные показатели"
        Me.LOpis.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dg
        '
        Me.dg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dg.CaptionBackColor = System.Drawing.SystemColors.Control
        Me.dg.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.dg.CaptionForeColor = System.Drawing.SystemColors.ControlText
        Me.dg.CaptionText = "Техническая характеристика основных конструктивных элементов"
        Me.dg.DataMember = ""
        Me.dg.FlatMode = True
        Me.dg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.dg.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dg.Location = New System.Drawing.Point(8, 223)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(776, 303)
        Me.dg.TabIndex = 4
        '
        'TOpis
        '
        Me.TOpis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TOpis.BackColor = System.Drawing.SystemColors.Control
        Me.TOpis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TOpis.Location = New System.Drawing.Point(0, 215)
        Me.TOpis.Multiline = True
        Me.TOpis.Name = "TOpis"
        Me.TOpis.ReadOnly = True
        Me.TOpis.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TOpis.Size = New System.Drawing.Size(792, 299)
        Me.TOpis.TabIndex = 2
        '
        'BtnSvod
        '
        Me.BtnSvod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSvod.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnSvod.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnSvod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSvod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BtnSvod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnSvod.Image = CType(resources.GetObject("BtnSvod.Image"), System.Drawing.Image)
        Me.BtnSvod.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSvod.Location = New System.Drawing.Point(637, 173)
        Me.BtnSvod.Name = "BtnSvod"
        Me.BtnSvod.Size = New System.Drawing.Size(143, 26)
        Me.BtnSvod.TabIndex = 1
        Me.BtnSvod.Text = "Сводная таблица"
        Me.BtnSvod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSvod.UseVisualStyleBackColor = False
        '
        'LOpisD
        '
        Me.LOpisD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LOpisD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LOpisD.Location = New System.Drawing.Point(312, 24)
        Me.LOpisD.Name = "LOpisD"
        Me.LOpisD.Size = New System.Drawing.Size(259, 20)
        Me.LOpisD.TabIndex = 6
        Me.LOpisD.Text = "(в исходном объекте-аналоге)"
        Me.LOpisD.Visible = False
        '
        'dgvP
        '
        Me.dgvP.AllowUserToAddRows = False
        Me.dgvP.AllowUserToDeleteRows = False
        Me.dgvP.AllowUserToResizeColumns = False
        Me.dgvP.AllowUserToResizeRows = False
        Me.dgvP.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.npp, Me.n_pokaz, Me.ed_izm, Me.KolVo, Me.npp_sort})
        Me.dgvP.EnableHeadersVisualStyles = False
        Me.dgvP.Location = New System.Drawing.Point(8, 47)
        Me.dgvP.Name = "dgvP"
        Me.dgvP.ReadOnly = True
        Me.dgvP.RowHeadersVisible = False
        Me.dgvP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvP.Size = New System.Drawing.Size(623, 162)
        Me.dgvP.TabIndex = 3
        '
        'npp
        '
        Me.npp.DataPropertyName = "npp"
        Me.npp.HeaderText = "№"
        Me.npp.Name = "npp"
        Me.npp.ReadOnly = True
        Me.npp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.npp.Width = 40
        '
        'n_pokaz
        '
        Me.n_pokaz.DataPropertyName = "n_pokaz"
        Me.n_pokaz.HeaderText = "Наименование показателей"
        Me.n_pokaz.Name = "n_pokaz"
        Me.n_pokaz.ReadOnly = True
        Me.n_pokaz.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.n_pokaz.Width = 250
        '
        'ed_izm
        '
        Me.ed_izm.DataPropertyName = "Ed_izm"
        Me.ed_izm.HeaderText = "Ед.изм."
        Me.ed_izm.Name = "ed_izm"
        Me.ed_izm.ReadOnly = True
        Me.ed_izm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ed_izm.Width = 150
        '
        'KolVo
        '
        Me.KolVo.DataPropertyName = "KolVo"
        Me.KolVo.HeaderText = "Количество"
        Me.KolVo.Name = "KolVo"
        Me.KolVo.ReadOnly = True
        Me.KolVo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.KolVo.Width = 150
        '
        'npp_sort
        '
        Me.npp_sort.DataPropertyName = "npp_sort"
        Me.npp_sort.HeaderText = "sort"
        Me.npp_sort.Name = "npp_sort"
        Me.npp_sort.ReadOnly = True
        Me.npp_sort.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(637, 532)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(143, 26)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Закрыть"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.btnPrint.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.Location = New System.Drawing.Point(637, 132)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(143, 26)
        Me.btnPrint.TabIndex = 7
        Me.btnPrint.Text = "Печать"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'frmInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dgvP)
        Me.Controls.Add(Me.LOpisD)
        Me.Controls.Add(Me.BtnSvod)
        Me.Controls.Add(Me.LOpis)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.TOpis)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInfo"
        Me.Text = " Подробная информация"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
