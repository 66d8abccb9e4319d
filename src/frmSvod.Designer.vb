<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSvod
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle11 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle12 = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSvod))
        Me.BtnOk = New System.Windows.Forms.Button
        Me.dgDop = New System.Windows.Forms.DataGridView
        Me.Gl = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.k = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.kn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.nom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.n = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.s1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.s2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.o1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.o2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.p1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.p2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ContIt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.MDel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MSpr = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.Ldtr = New System.Windows.Forms.Label
        Me.DT1R = New System.Windows.Forms.DateTimePicker
        Me.DT2R = New System.Windows.Forms.DateTimePicker
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.BtnDel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TIt = New System.Windows.Forms.TextBox
        Me.Lit = New System.Windows.Forms.Label
        Me.TKf = New System.Windows.Forms.TextBox
        Me.Lkf = New System.Windows.Forms.Label
        Me.Ldtr1 = New System.Windows.Forms.Label
        Me.Ldtr2 = New System.Windows.Forms.Label
        CType(Me.dgDop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContIt.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnOk.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOk.Location = New System.Drawing.Point(684, 514)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(87, 32)
        Me.BtnOk.TabIndex = 26
        Me.BtnOk.Text = "Ok"
        Me.ToolTip1.SetToolTip(Me.BtnOk, "Закрыть итоги глав 8-12 ССР")
        Me.BtnOk.UseVisualStyleBackColor = False
        '
        'dgDop
        '
        Me.dgDop.AllowUserToAddRows = False
        Me.dgDop.AllowUserToDeleteRows = False
        Me.dgDop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgDop.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgDop.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgDop.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgDop.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDop.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Gl, Me.k, Me.kn, Me.nom, Me.n, Me.pr, Me.s1, Me.s2, Me.o1, Me.o2, Me.p1, Me.p2})
        Me.dgDop.ContextMenuStrip = Me.ContIt
        Me.dgDop.EnableHeadersVisualStyles = False
        Me.dgDop.Location = New System.Drawing.Point(2, 2)
        Me.dgDop.MultiSelect = False
        Me.dgDop.Name = "dgDop"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgDop.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        Me.dgDop.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgDop.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgDop.Size = New System.Drawing.Size(786, 470)
        Me.dgDop.TabIndex = 45
        '
        'Gl
        '
        Me.Gl.DataPropertyName = "Gl"
        Me.Gl.HeaderText = "Gl"
        Me.Gl.Name = "Gl"
        Me.Gl.Visible = False
        '
        'k
        '
        Me.k.DataPropertyName = "k"
        Me.k.HeaderText = "k"
        Me.k.Name = "k"
        Me.k.Visible = False
        '
        'kn
        '
        Me.kn.DataPropertyName = "kn"
        Me.kn.HeaderText = "kn"
        Me.kn.Name = "kn"
        Me.kn.Visible = False
        Me.kn.Width = 30
        '
        'nom
        '
        Me.nom.DataPropertyName = "nom"
        Me.nom.HeaderText = "Номер"
        Me.nom.Name = "nom"
        Me.nom.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.nom.Width = 70
        '
        'n
        '
        Me.n.DataPropertyName = "n"
        Me.n.HeaderText = "Наименование"
        Me.n.Name = "n"
        Me.n.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'pr
        '
        Me.pr.DataPropertyName = "pr"
        Me.pr.HeaderText = "%"
        Me.pr.Name = "pr"
        Me.pr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.pr.Width = 35
        '
        's1
        '
        Me.s1.DataPropertyName = "s1"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N0"
        Me.s1.DefaultCellStyle = DataGridViewCellStyle1
        Me.s1.HeaderText = "   СМР      2000г."
        Me.s1.Name = "s1"
        Me.s1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.s1.Width = 90
        '
        's2
        '
        Me.s2.DataPropertyName = "s2"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N0"
        Me.s2.DefaultCellStyle = DataGridViewCellStyle2
        Me.s2.HeaderText = "   СМР   тек.цены"
        Me.s2.Name = "s2"
        Me.s2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.s2.Width = 90
        '
        'o1
        '
        Me.o1.DataPropertyName = "o1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N0"
        Me.o1.DefaultCellStyle = DataGridViewCellStyle3
        Me.o1.HeaderText = "Оборудование 2000г."
        Me.o1.Name = "o1"
        Me.o1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.o1.Width = 90
        '
        'o2
        '
        Me.o2.DataPropertyName = "o2"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N0"
        Me.o2.DefaultCellStyle = DataGridViewCellStyle4
        Me.o2.HeaderText = "Оборудование тек.цены"
        Me.o2.Name = "o2"
        Me.o2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.o2.Width = 90
        '
        'p1
        '
        Me.p1.DataPropertyName = "p1"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N0"
        Me.p1.DefaultCellStyle = DataGridViewCellStyle5
        Me.p1.HeaderText = " Прочие   2000г."
        Me.p1.Name = "p1"
        Me.p1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.p1.Width = 90
        '
        'p2
        '
        Me.p2.DataPropertyName = "p2"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N0"
        Me.p2.DefaultCellStyle = DataGridViewCellStyle6
        Me.p2.HeaderText = " Прочие  тек.цены"
        Me.p2.Name = "p2"
        Me.p2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.p2.Width = 90
        '
        'ContIt
        '
        Me.ContIt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAdd, Me.MDel, Me.ToolStripSeparator1, Me.MSpr, Me.ToolStripSeparator2, Me.MPrint})
        Me.ContIt.Name = "ContIt"
        Me.ContIt.Size = New System.Drawing.Size(174, 104)
        '
        'MAdd
        '
        Me.MAdd.Image = CType(resources.GetObject("MAdd.Image"), System.Drawing.Image)
        Me.MAdd.Name = "MAdd"
        Me.MAdd.Size = New System.Drawing.Size(173, 22)
        Me.MAdd.Text = "Добавить строку"
        '
        'MDel
        '
        Me.MDel.Image = CType(resources.GetObject("MDel.Image"), System.Drawing.Image)
        Me.MDel.Name = "MDel"
        Me.MDel.Size = New System.Drawing.Size(173, 22)
        Me.MDel.Text = "Удалить строку"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(170, 6)
        '
        'MSpr
        '
        Me.MSpr.Name = "MSpr"
        Me.MSpr.Size = New System.Drawing.Size(173, 22)
        Me.MSpr.Text = "Справочник"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(170, 6)
        '
        'MPrint
        '
        Me.MPrint.Image = CType(resources.GetObject("MPrint.Image"), System.Drawing.Image)
        Me.MPrint.Name = "MPrint"
        Me.MPrint.Size = New System.Drawing.Size(173, 22)
        Me.MPrint.Text = "Печать"
        '
        'Ldtr
        '
        Me.Ldtr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ldtr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Ldtr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ldtr.Location = New System.Drawing.Point(236, 482)
        Me.Ldtr.Name = "Ldtr"
        Me.Ldtr.Size = New System.Drawing.Size(158, 13)
        Me.Ldtr.TabIndex = 30
        Me.Ldtr.Text = "Период строительства"
        Me.Ldtr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DT1R
        '
        Me.DT1R.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DT1R.CustomFormat = "MMMM yyyy"
        Me.DT1R.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT1R.Location = New System.Drawing.Point(271, 498)
        Me.DT1R.MaxDate = New Date(2013, 1, 1, 0, 0, 0, 0)
        Me.DT1R.MinDate = New Date(2013, 1, 1, 0, 0, 0, 0)
        Me.DT1R.Name = "DT1R"
        Me.DT1R.Size = New System.Drawing.Size(112, 20)
        Me.DT1R.TabIndex = 8
        Me.DT1R.Value = New Date(2013, 1, 1, 0, 0, 0, 0)
        '
        'DT2R
        '
        Me.DT2R.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DT2R.CustomFormat = "MMMM yyyy"
        Me.DT2R.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DT2R.Location = New System.Drawing.Point(271, 526)
        Me.DT2R.MaxDate = New Date(2013, 1, 1, 0, 0, 0, 0)
        Me.DT2R.MinDate = New Date(2013, 1, 1, 0, 0, 0, 0)
        Me.DT2R.Name = "DT2R"
        Me.DT2R.Size = New System.Drawing.Size(112, 20)
        Me.DT2R.TabIndex = 9
        Me.DT2R.Value = New Date(2013, 1, 1, 0, 0, 0, 0)
        '
        'BtnAdd
        '
        Me.BtnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnAdd.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnAdd.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAdd.Image = CType(resources.GetObject("BtnAdd.Image"), System.Drawing.Image)
        Me.BtnAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAdd.Location = New System.Drawing.Point(12, 514)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(87, 32)
        Me.BtnAdd.TabIndex = 46
        Me.BtnAdd.Text = "Добавить"
        Me.BtnAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.BtnAdd, "Добавить строку")
        Me.BtnAdd.UseVisualStyleBackColor = False
        '
        'BtnDel
        '
        Me.BtnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnDel.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnDel.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDel.Image = CType(resources.GetObject("BtnDel.Image"), System.Drawing.Image)
        Me.BtnDel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnDel.Location = New System.Drawing.Point(115, 514)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(87, 32)
        Me.BtnDel.TabIndex = 47
        Me.BtnDel.Text = "Удалить"
        Me.BtnDel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.BtnDel, "Удалить строку")
        Me.BtnDel.UseVisualStyleBackColor = False
        '
        'TIt
        '
        Me.TIt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TIt.BackColor = System.Drawing.SystemColors.Window
        Me.TIt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TIt.ForeColor = System.Drawing.Color.SaddleBrown
        Me.TIt.Location = New System.Drawing.Point(495, 526)
        Me.TIt.Name = "TIt"
        Me.TIt.ReadOnly = True
        Me.TIt.Size = New System.Drawing.Size(162, 20)
        Me.TIt.TabIndex = 49
        Me.TIt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lit
        '
        Me.Lit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lit.Location = New System.Drawing.Point(495, 490)
        Me.Lit.Name = "Lit"
        Me.Lit.Size = New System.Drawing.Size(162, 28)
        Me.Lit.TabIndex = 50
        Me.Lit.Text = "Всего с учетом периода строительства"
        Me.Lit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TKf
        '
        Me.TKf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TKf.BackColor = System.Drawing.SystemColors.Window
        Me.TKf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TKf.ForeColor = System.Drawing.Color.SaddleBrown
        Me.TKf.Location = New System.Drawing.Point(396, 526)
        Me.TKf.Name = "TKf"
        Me.TKf.ReadOnly = True
        Me.TKf.Size = New System.Drawing.Size(89, 20)
        Me.TKf.TabIndex = 51
        '
        'Lkf
        '
        Me.Lkf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lkf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Lkf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lkf.Location = New System.Drawing.Point(396, 489)
        Me.Lkf.Name = "Lkf"
        Me.Lkf.Size = New System.Drawing.Size(89, 28)
        Me.Lkf.TabIndex = 52
        Me.Lkf.Text = "прогнозный коэффициент"
        Me.Lkf.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ldtr1
        '
        Me.Ldtr1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ldtr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Ldtr1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ldtr1.Location = New System.Drawing.Point(241, 498)
        Me.Ldtr1.Name = "Ldtr1"
        Me.Ldtr1.Size = New System.Drawing.Size(23, 20)
        Me.Ldtr1.TabIndex = 53
        Me.Ldtr1.Text = "с "
        Me.Ldtr1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Ldtr2
        '
        Me.Ldtr2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ldtr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Ldtr2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ldtr2.Location = New System.Drawing.Point(241, 526)
        Me.Ldtr2.Name = "Ldtr2"
        Me.Ldtr2.Size = New System.Drawing.Size(23, 20)
        Me.Ldtr2.TabIndex = 54
        Me.Ldtr2.Text = "по"
        Me.Ldtr2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmSvod
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.Ldtr2)
        Me.Controls.Add(Me.Ldtr1)
        Me.Controls.Add(Me.Lkf)
        Me.Controls.Add(Me.TKf)
        Me.Controls.Add(Me.Lit)
        Me.Controls.Add(Me.TIt)
        Me.Controls.Add(Me.BtnAdd)
        Me.Controls.Add(Me.dgDop)
        Me.Controls.Add(Me.BtnDel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.Ldtr)
        Me.Controls.Add(Me.DT2R)
        Me.Controls.Add(Me.DT1R)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSvod"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Итоги по главам 8-12"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgDop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContIt.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents ContIt As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MSpr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Ldtr As System.Windows.Forms.Label
    Friend WithEvents DT1R As System.Windows.Forms.DateTimePicker
    Friend WithEvents DT2R As System.Windows.Forms.DateTimePicker
    Friend WithEvents TIt As System.Windows.Forms.TextBox
    Friend WithEvents Lit As System.Windows.Forms.Label
    Friend WithEvents TKf As System.Windows.Forms.TextBox
    Friend WithEvents Lkf As System.Windows.Forms.Label
    Friend WithEvents Ldtr1 As System.Windows.Forms.Label
    Friend WithEvents Ldtr2 As System.Windows.Forms.Label
    Friend WithEvents Gl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents k As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nom As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents n As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents s1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents s2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents o1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents o2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents p1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents p2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgDop As System.Windows.Forms.DataGridView

End Class
