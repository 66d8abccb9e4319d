Partial Class frmBook
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Требуется для конструктора форм Windows
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows.
    'Для ее изменения используйте конструктор форм Windows.  
    'Не изменяйте код в пределах этой процедуры с помощью редактора кода.
    Friend WithEvents ImTB As System.Windows.Forms.ImageList
    Friend WithEvents TBarBB As System.Windows.Forms.ToolBar
    Friend WithEvents BtnFindBB As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnInsBB As System.Windows.Forms.ToolBarButton
    Friend WithEvents SepBB As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnVved As System.Windows.Forms.ToolBarButton
    Friend WithEvents TreeBB As WindowsApplication2.CustTree
    Friend WithEvents Sp1BB As System.Windows.Forms.Splitter
    Friend WithEvents DgBB As WindowsApplication2.CustDGV
    Friend WithEvents Sp2BB As System.Windows.Forms.Splitter
    Friend WithEvents DgP As System.Windows.Forms.DataGrid
    Friend WithEvents ListBB As System.Windows.Forms.ListView
    Friend WithEvents BtnInfo As System.Windows.Forms.ToolBarButton
    Friend WithEvents SepBB1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BtnSb As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImgTreeBB As System.Windows.Forms.ImageList
    Friend WithEvents BtnOS As System.Windows.Forms.ToolBarButton
    Friend WithEvents pBar As System.Windows.Forms.ProgressBar
    Friend WithEvents part As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents shifr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents nomer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents n_tab As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents kod As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents obosn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents namer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ed_izm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bVsego As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Vsego As System.Windows.Forms.DataGridViewTextBoxColumn

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBook))
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle5 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ImTB = New System.Windows.Forms.ImageList(Me.components)
        Me.TBarBB = New System.Windows.Forms.ToolBar()
        Me.BtnFindBB = New System.Windows.Forms.ToolBarButton()
        Me.SepBB = New System.Windows.Forms.ToolBarButton()
        Me.BtnInsBB = New System.Windows.Forms.ToolBarButton()
        Me.SepBB1 = New System.Windows.Forms.ToolBarButton()
        Me.BtnSb = New System.Windows.Forms.ToolBarButton()
        Me.BtnInfo = New System.Windows.Forms.ToolBarButton()
        Me.BtnOS = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
        Me.BtnVved = New System.Windows.Forms.ToolBarButton()
        Me.Sp1BB = New System.Windows.Forms.Splitter()
        Me.Sp2BB = New System.Windows.Forms.Splitter()
        Me.DgP = New System.Windows.Forms.DataGrid()
        Me.ListBB = New System.Windows.Forms.ListView()
        Me.ImgTreeBB = New System.Windows.Forms.ImageList(Me.components)
        Me.pBar = New System.Windows.Forms.ProgressBar()
        Me.DgBB = New WindowsApplication2.CustDGV()
        Me.part = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.shifr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.nomer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.n_tab = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.kod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.obosn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.namer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ed_izm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bVsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Vsego = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TreeBB = New WindowsApplication2.CustTree()
        CType(Me.DgP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgBB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImTB
        '
        Me.ImTB.ImageStream = CType(resources.GetObject("ImTB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImTB.TransparentColor = System.Drawing.Color.Transparent
        Me.ImTB.Images.SetKeyName(0, "folder_find.png")
        Me.ImTB.Images.SetKeyName(1, "attach.png")
        Me.ImTB.Images.SetKeyName(2, "information.png")
        Me.ImTB.Images.SetKeyName(3, "REFBAR.ICO")
        Me.ImTB.Images.SetKeyName(4, "building_add.png")
        Me.ImTB.Images.SetKeyName(5, "book_open.png")
        '
        'TBarBB
        '
        Me.TBarBB.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.TBarBB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TBarBB.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.BtnFindBB, Me.SepBB, Me.BtnInsBB, Me.SepBB1, Me.BtnSb, Me.BtnInfo, Me.BtnOS, Me.ToolBarButton1, Me.BtnVved})
        Me.TBarBB.ButtonSize = New System.Drawing.Size(55, 45)
        Me.TBarBB.DropDownArrows = True
        Me.TBarBB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TBarBB.ImageList = Me.ImTB
        Me.TBarBB.Location = New System.Drawing.Point(0, 0)
        Me.TBarBB.Name = "TBarBB"
        Me.TBarBB.ShowToolTips = True
        Me.TBarBB.Size = New System.Drawing.Size(792, 30)
        Me.TBarBB.TabIndex = 4
        Me.TBarBB.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'BtnFindBB
        '
        Me.BtnFindBB.ImageIndex = 0
        Me.BtnFindBB.Name = "BtnFindBB"
        Me.BtnFindBB.Text = " Поиск"
        Me.BtnFindBB.ToolTipText = "Поиск показателя"
        '
        'SepBB
        '
        Me.SepBB.Name = "SepBB"
        Me.SepBB.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BtnInsBB
        '
        Me.BtnInsBB.ImageIndex = 1
        Me.BtnInsBB.Name = "BtnInsBB"
        Me.BtnInsBB.Text = " Занести"
        Me.BtnInsBB.ToolTipText = "Занести в смету"
        '
        'SepBB1
        '
        Me.SepBB1.Name = "SepBB1"
        Me.SepBB1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BtnSb
        '
        Me.BtnSb.ImageIndex = 3
        Me.BtnSb.Name = "BtnSb"
        Me.BtnSb.Text = " Техчасть"
        Me.BtnSb.ToolTipText = "Технические части"
        '
        'BtnInfo
        '
        Me.BtnInfo.ImageIndex = 2
        Me.BtnInfo.Name = "BtnInfo"
        Me.BtnInfo.Text = " Информация"
        Me.BtnInfo.ToolTipText = "Подробная информация"
        '
        'BtnOS
        '
        Me.BtnOS.ImageIndex = 4
        Me.BtnOS.Name = "BtnOS"
        Me.BtnOS.Text = "Создать объект"
        Me.BtnOS.ToolTipText = "Создать сметную документацию на текущий объект-аналог"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BtnVved
        '
        Me.BtnVved.ImageIndex = 5
        Me.BtnVved.Name = "BtnVved"
        Me.BtnVved.Text = "Общие положения"
        Me.BtnVved.ToolTipText = "Общие положения"
        '
        'Sp1BB
        '
        Me.Sp1BB.Location = New System.Drawing.Point(184, 30)
        Me.Sp1BB.Name = "Sp1BB"
        Me.Sp1BB.Size = New System.Drawing.Size(3, 543)
        Me.Sp1BB.TabIndex = 6
        Me.Sp1BB.TabStop = False
        '
        'Sp2BB
        '
        Me.Sp2BB.Dock = System.Windows.Forms.DockStyle.Top
        Me.Sp2BB.Location = New System.Drawing.Point(187, 360)
        Me.Sp2BB.Name = "Sp2BB"
        Me.Sp2BB.Size = New System.Drawing.Size(605, 3)
        Me.Sp2BB.TabIndex = 8
        Me.Sp2BB.TabStop = False
        Me.Sp2BB.Visible = False
        '
        'DgP
        '
        Me.DgP.CaptionFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.DgP.DataMember = ""
        Me.DgP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgP.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DgP.Location = New System.Drawing.Point(187, 363)
        Me.DgP.Name = "DgP"
        Me.DgP.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.DgP.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.DgP.Size = New System.Drawing.Size(605, 210)
        Me.DgP.TabIndex = 9
        '
        'ListBB
        '
        Me.ListBB.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListBB.AllowColumnReorder = True
        Me.ListBB.BackColor = System.Drawing.Color.GhostWhite
        Me.ListBB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ListBB.GridLines = True
        Me.ListBB.HoverSelection = True
        Me.ListBB.Location = New System.Drawing.Point(187, 363)
        Me.ListBB.MultiSelect = False
        Me.ListBB.Name = "ListBB"
        Me.ListBB.Size = New System.Drawing.Size(605, 210)
        Me.ListBB.SmallImageList = Me.ImgTreeBB
        Me.ListBB.TabIndex = 10
        Me.ListBB.UseCompatibleStateImageBehavior = False
        Me.ListBB.View = System.Windows.Forms.View.Details
        '
        'ImgTreeBB
        '
        Me.ImgTreeBB.ImageStream = CType(resources.GetObject("ImgTreeBB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTreeBB.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgTreeBB.Images.SetKeyName(0, "server_chart.png")
        Me.ImgTreeBB.Images.SetKeyName(1, "page_white_horizontal.png")
        Me.ImgTreeBB.Images.SetKeyName(2, "page.png")
        Me.ImgTreeBB.Images.SetKeyName(3, "chart_bar.png")
        Me.ImgTreeBB.Images.SetKeyName(4, "page_go.png")
        Me.ImgTreeBB.Images.SetKeyName(5, "folder.png")
        Me.ImgTreeBB.Images.SetKeyName(6, "folder_go.png")
        Me.ImgTreeBB.Images.SetKeyName(7, "flag_green.png")
        Me.ImgTreeBB.Images.SetKeyName(8, "building.png")
        Me.ImgTreeBB.Images.SetKeyName(9, "building_go.png")
        Me.ImgTreeBB.Images.SetKeyName(10, "page_white_go.png")
        '
        'pBar
        '
        Me.pBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pBar.Location = New System.Drawing.Point(184, 550)
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(608, 23)
        Me.pBar.TabIndex = 12
        Me.pBar.Visible = False
        '
        'DgBB
        '
        Me.DgBB.AllowUserToAddRows = False
        Me.DgBB.AllowUserToDeleteRows = False
        Me.DgBB.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.DgBB.BackgroundColor = System.Drawing.Color.Beige
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgBB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DgBB.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.part, Me.shifr, Me.nomer, Me.n_tab, Me.kod, Me.obosn, Me.namer, Me.ed_izm, Me.bVsego, Me.Vsego})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Beige
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgBB.DefaultCellStyle = DataGridViewCellStyle5
        Me.DgBB.Dock = System.Windows.Forms.DockStyle.Top
        Me.DgBB.DoubleBuffered = False
        Me.DgBB.EnableHeadersVisualStyles = False
        Me.DgBB.Location = New System.Drawing.Point(187, 30)
        Me.DgBB.MultiSelect = False
        Me.DgBB.Name = "DgBB"
        Me.DgBB.ReadOnly = True
        Me.DgBB.RowHeadersVisible = False
        Me.DgBB.Size = New System.Drawing.Size(605, 330)
        Me.DgBB.TabIndex = 7
        '
        'part
        '
        Me.part.DataPropertyName = "part"
        Me.part.HeaderText = "part"
        Me.part.Name = "part"
        Me.part.ReadOnly = True
        Me.part.Visible = False
        '
        'shifr
        '
        Me.shifr.DataPropertyName = "shifr"
        Me.shifr.HeaderText = "shifr"
        Me.shifr.Name = "shifr"
        Me.shifr.ReadOnly = True
        Me.shifr.Visible = False
        '
        'nomer
        '
        Me.nomer.DataPropertyName = "nomer"
        Me.nomer.HeaderText = "nomer"
        Me.nomer.Name = "nomer"
        Me.nomer.ReadOnly = True
        Me.nomer.Visible = False
        '
        'n_tab
        '
        Me.n_tab.DataPropertyName = "n_tab"
        Me.n_tab.HeaderText = "n_tab"
        Me.n_tab.Name = "n_tab"
        Me.n_tab.ReadOnly = True
        Me.n_tab.Visible = False
        '
        'kod
        '
        Me.kod.DataPropertyName = "kod"
        Me.kod.HeaderText = "kod"
        Me.kod.Name = "kod"
        Me.kod.ReadOnly = True
        Me.kod.Visible = False
        '
        'obosn
        '
        Me.obosn.DataPropertyName = "obosn"
        Me.obosn.HeaderText = "Шифр"
        Me.obosn.Name = "obosn"
        Me.obosn.ReadOnly = True
        Me.obosn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.obosn.Width = 85
        '
        'namer
        '
        Me.namer.DataPropertyName = "namer"
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.namer.DefaultCellStyle = DataGridViewCellStyle2
        Me.namer.HeaderText = "Наименование"
        Me.namer.Name = "namer"
        Me.namer.ReadOnly = True
        Me.namer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.namer.Width = 465
        '
        'ed_izm
        '
        Me.ed_izm.DataPropertyName = "ed_izm"
        Me.ed_izm.HeaderText = "Ед.изм."
        Me.ed_izm.Name = "ed_izm"
        Me.ed_izm.ReadOnly = True
        Me.ed_izm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ed_izm.Width = 50
        '
        'bVsego
        '
        Me.bVsego.DataPropertyName = "bVsego"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.bVsego.DefaultCellStyle = DataGridViewCellStyle3
        Me.bVsego.HeaderText = "Январь 2000,руб"
        Me.bVsego.Name = "bVsego"
        Me.bVsego.ReadOnly = True
        Me.bVsego.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Vsego
        '
        Me.Vsego.DataPropertyName = "Vsego"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Vsego.DefaultCellStyle = DataGridViewCellStyle4
        Me.Vsego.HeaderText = "Тек.цены, руб."
        Me.Vsego.Name = "Vsego"
        Me.Vsego.ReadOnly = True
        Me.Vsego.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TreeBB
        '
        Me.TreeBB.BackColor = System.Drawing.Color.GhostWhite
        Me.TreeBB.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeBB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TreeBB.HideSelection = False
        Me.TreeBB.HotTracking = True
        Me.TreeBB.ImageIndex = 0
        Me.TreeBB.ImageList = Me.ImgTreeBB
        Me.TreeBB.Location = New System.Drawing.Point(0, 30)
        Me.TreeBB.Name = "TreeBB"
        Me.TreeBB.SelectedImageIndex = 0
        Me.TreeBB.Size = New System.Drawing.Size(184, 543)
        Me.TreeBB.TabIndex = 5
        '
        'frmBook
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.ListBB)
        Me.Controls.Add(Me.DgP)
        Me.Controls.Add(Me.Sp2BB)
        Me.Controls.Add(Me.DgBB)
        Me.Controls.Add(Me.Sp1BB)
        Me.Controls.Add(Me.TreeBB)
        Me.Controls.Add(Me.TBarBB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBook"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ТСН-2001.18 для г. Москвы"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.DgP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgBB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
