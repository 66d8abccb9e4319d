<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFiltr
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFiltr))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeS = New System.Windows.Forms.TreeView()
        Me.DgvS = New System.Windows.Forms.DataGridView()
        Me.kod0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kod1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kod2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kod3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.v = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.sh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.o_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.edizm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.objem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.e_bVsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.e_Vsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.namer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.naim = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnS = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnPM = New System.Windows.Forms.ToolStripButton()
        Me.BtnSort = New System.Windows.Forms.ToolStripSplitButton()
        Me.MSort1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSort2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnIns = New System.Windows.Forms.ToolStripButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DgvS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "folder.png")
        Me.ImageList1.Images.SetKeyName(1, "folder_go.png")
        Me.ImageList1.Images.SetKeyName(2, "brick.png")
        Me.ImageList1.Images.SetKeyName(3, "brick_go.png")
        Me.ImageList1.Images.SetKeyName(4, "page_white_horizontal.png")
        Me.ImageList1.Images.SetKeyName(5, "bullet_go.png")
        Me.ImageList1.Images.SetKeyName(6, "magnifier_zoom_in.png")
        Me.ImageList1.Images.SetKeyName(7, "magifier_zoom_out.png")
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 541)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 566)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeS)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DgvS)
        Me.SplitContainer1.Size = New System.Drawing.Size(792, 541)
        Me.SplitContainer1.SplitterDistance = 236
        Me.SplitContainer1.TabIndex = 1
        '
        'TreeS
        '
        Me.TreeS.AllowDrop = True
        Me.TreeS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeS.ImageIndex = 0
        Me.TreeS.ImageList = Me.ImageList1
        Me.TreeS.Location = New System.Drawing.Point(0, 0)
        Me.TreeS.Name = "TreeS"
        Me.TreeS.SelectedImageIndex = 0
        Me.TreeS.Size = New System.Drawing.Size(234, 539)
        Me.TreeS.TabIndex = 5
        '
        'DgvS
        '
        Me.DgvS.AllowUserToAddRows = False
        Me.DgvS.AllowUserToDeleteRows = False
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgvS.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.DgvS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.kod0, Me.kod1, Me.kod2, Me.kod3, Me.v, Me.sh, Me.o_name, Me.edizm, Me.objem, Me.e_bVsego, Me.e_Vsego, Me.namer, Me.naim})
        Me.DgvS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvS.EnableHeadersVisualStyles = False
        Me.DgvS.Location = New System.Drawing.Point(0, 0)
        Me.DgvS.Name = "DgvS"
        Me.DgvS.Size = New System.Drawing.Size(550, 539)
        Me.DgvS.TabIndex = 1
        '
        'kod0
        '
        Me.kod0.DataPropertyName = "kod0"
        Me.kod0.Frozen = True
        Me.kod0.HeaderText = "kod0"
        Me.kod0.Name = "kod0"
        Me.kod0.Visible = False
        Me.kod0.Width = 5
        '
        'kod1
        '
        Me.kod1.DataPropertyName = "kod1"
        Me.kod1.Frozen = True
        Me.kod1.HeaderText = "kod1"
        Me.kod1.Name = "kod1"
        Me.kod1.Visible = False
        Me.kod1.Width = 5
        '
        'kod2
        '
        Me.kod2.DataPropertyName = "kod2"
        Me.kod2.Frozen = True
        Me.kod2.HeaderText = "kod2"
        Me.kod2.Name = "kod2"
        Me.kod2.Visible = False
        Me.kod2.Width = 5
        '
        'kod3
        '
        Me.kod3.DataPropertyName = "kod3"
        Me.kod3.Frozen = True
        Me.kod3.HeaderText = "kod3"
        Me.kod3.Name = "kod3"
        Me.kod3.Visible = False
        Me.kod3.Width = 5
        '
        'v
        '
        Me.v.DataPropertyName = "v"
        Me.v.Frozen = True
        Me.v.HeaderText = " "
        Me.v.Name = "v"
        Me.v.Width = 25
        '
        'sh
        '
        Me.sh.DataPropertyName = "sh"
        Me.sh.Frozen = True
        Me.sh.HeaderText = "Шифр"
        Me.sh.Name = "sh"
        Me.sh.ReadOnly = True
        Me.sh.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.sh.Width = 80
        '
        'o_name
        '
        Me.o_name.DataPropertyName = "o_name"
        Me.o_name.Frozen = True
        Me.o_name.HeaderText = "Наименование"
        Me.o_name.Name = "o_name"
        Me.o_name.ReadOnly = True
        Me.o_name.Width = 130
        '
        'edizm
        '
        Me.edizm.DataPropertyName = "edizm"
        Me.edizm.HeaderText = "Ед.изм."
        Me.edizm.Name = "edizm"
        Me.edizm.ReadOnly = True
        Me.edizm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.edizm.Width = 60
        '
        'objem
        '
        Me.objem.DataPropertyName = "objem"
        Me.objem.HeaderText = "Объем"
        Me.objem.Name = "objem"
        Me.objem.ReadOnly = True
        Me.objem.Width = 90
        '
        'e_bVsego
        '
        Me.e_bVsego.DataPropertyName = "e_bVsego"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "N0"
        Me.e_bVsego.DefaultCellStyle = DataGridViewCellStyle12
        Me.e_bVsego.HeaderText = "Стоимость 2000 г."
        Me.e_bVsego.Name = "e_bVsego"
        Me.e_bVsego.ReadOnly = True
        '
        'e_Vsego
        '
        Me.e_Vsego.DataPropertyName = "e_Vsego"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "N0"
        Me.e_Vsego.DefaultCellStyle = DataGridViewCellStyle13
        Me.e_Vsego.HeaderText = "Стоимость текущая"
        Me.e_Vsego.Name = "e_Vsego"
        Me.e_Vsego.ReadOnly = True
        '
        'namer
        '
        Me.namer.DataPropertyName = "namer"
        Me.namer.HeaderText = "Прим."
        Me.namer.Name = "namer"
        Me.namer.ReadOnly = True
        Me.namer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.namer.Width = 130
        '
        'naim
        '
        Me.naim.DataPropertyName = "naim"
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Khaki
        Me.naim.DefaultCellStyle = DataGridViewCellStyle14
        Me.naim.HeaderText = "Объект-аналог"
        Me.naim.Name = "naim"
        Me.naim.ReadOnly = True
        Me.naim.Width = 200
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnS, Me.ToolStripSeparator1, Me.BtnPM, Me.BtnSort, Me.ToolStripSeparator2, Me.BtnIns})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(404, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'BtnS
        '
        Me.BtnS.BackColor = System.Drawing.SystemColors.Control
        Me.BtnS.Image = CType(resources.GetObject("BtnS.Image"), System.Drawing.Image)
        Me.BtnS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnS.Name = "BtnS"
        Me.BtnS.Padding = New System.Windows.Forms.Padding(1)
        Me.BtnS.Size = New System.Drawing.Size(84, 22)
        Me.BtnS.Text = "Структура"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnPM
        '
        Me.BtnPM.Image = CType(resources.GetObject("BtnPM.Image"), System.Drawing.Image)
        Me.BtnPM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnPM.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPM.Name = "BtnPM"
        Me.BtnPM.Size = New System.Drawing.Size(128, 22)
        Me.BtnPM.Text = "Скрыть показатели"
        Me.BtnPM.ToolTipText = "Скрыть/Отобразить показатели стоимости"
        '
        'BtnSort
        '
        Me.BtnSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MSort1, Me.MSort2})
        Me.BtnSort.Image = CType(resources.GetObject("BtnSort.Image"), System.Drawing.Image)
        Me.BtnSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSort.Name = "BtnSort"
        Me.BtnSort.Size = New System.Drawing.Size(100, 22)
        Me.BtnSort.Text = "Сортировка"
        '
        'MSort1
        '
        Me.MSort1.Name = "MSort1"
        Me.MSort1.Size = New System.Drawing.Size(175, 22)
        Me.MSort1.Text = "по шифру"
        '
        'MSort2
        '
        Me.MSort2.Name = "MSort2"
        Me.MSort2.Size = New System.Drawing.Size(175, 22)
        Me.MSort2.Text = "по наименованию"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BtnIns
        '
        Me.BtnIns.Image = CType(resources.GetObject("BtnIns.Image"), System.Drawing.Image)
        Me.BtnIns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnIns.Name = "BtnIns"
        Me.BtnIns.Size = New System.Drawing.Size(68, 22)
        Me.BtnIns.Text = "Занести"
        '
        'frmFiltr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFiltr"
        Me.Text = "Интеллектуальная работа с показателями"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DgvS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DgvS As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnPM As System.Windows.Forms.ToolStripButton
    Friend WithEvents TreeS As System.Windows.Forms.TreeView
    Friend WithEvents BtnS As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnSort As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents MSort1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSort2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnIns As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents kod0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kod1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kod2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kod3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents v As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents sh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents o_name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents edizm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents objem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents e_bVsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents e_Vsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents namer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents naim As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
