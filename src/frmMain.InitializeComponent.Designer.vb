Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ImList = New System.Windows.Forms.ImageList(Me.components)
        Me.ContBar = New System.Windows.Forms.ContextMenu
        Me.MenuKf = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuVrem = New System.Windows.Forms.MenuItem
        Me.MenuDop = New System.Windows.Forms.MenuItem
        Me.MenuDir = New System.Windows.Forms.MenuItem
        Me.MenuRezerv = New System.Windows.Forms.MenuItem
        Me.MenuKoef = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuDB = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuAbout = New System.Windows.Forms.MenuItem
        Me.tBar = New System.Windows.Forms.ToolBar
        Me.BtnNew = New System.Windows.Forms.ToolBarButton
        Me.BtnOpen = New System.Windows.Forms.ToolBarButton
        Me.BtnAccept = New System.Windows.Forms.ToolBarButton
        Me.BtnFree = New System.Windows.Forms.ToolBarButton
        Me.Sep1 = New System.Windows.Forms.ToolBarButton
        Me.BtnTree = New System.Windows.Forms.ToolBarButton
        Me.BtnFind = New System.Windows.Forms.ToolBarButton
        Me.BtnFiltr = New System.Windows.Forms.ToolBarButton
        Me.BtnBook = New System.Windows.Forms.ToolBarButton
        Me.Sep2 = New System.Windows.Forms.ToolBarButton
        Me.BtnDel = New System.Windows.Forms.ToolBarButton
        Me.Sep3 = New System.Windows.Forms.ToolBarButton
        Me.BtnServis = New System.Windows.Forms.ToolBarButton
        Me.BtnPrint = New System.Windows.Forms.ToolBarButton
        Me.BtnSave = New System.Windows.Forms.ToolBarButton
        Me.BtnImp = New System.Windows.Forms.ToolBarButton
        Me.BtnClose = New System.Windows.Forms.ToolBarButton
        Me.TreeDB = New System.Windows.Forms.TreeView
        Me.ContTreeDB = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.MUnDel = New System.Windows.Forms.ToolStripMenuItem
        Me.MSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.MCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.MPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.MSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.MDel = New System.Windows.Forms.ToolStripMenuItem
        Me.MSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.MFind = New System.Windows.Forms.ToolStripMenuItem
        Me.MCreate = New System.Windows.Forms.ToolStripMenuItem
        Me.MExp = New System.Windows.Forms.ToolStripMenuItem
        Me.ImTreeDB = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Tab = New System.Windows.Forms.TabControl
        Me.TabParam = New System.Windows.Forms.TabPage
        Me.RegD = New System.Windows.Forms.DateTimePicker
        Me.mReg = New System.Windows.Forms.CheckBox
        Me.BtnDo = New System.Windows.Forms.Button
        Me.lReg = New System.Windows.Forms.Label
        Me.pBar = New System.Windows.Forms.ProgressBar
        Me.BtnOk = New System.Windows.Forms.Button
        Me.LVidLsm = New System.Windows.Forms.Label
        Me.VidLsm = New System.Windows.Forms.ComboBox
        Me.LNomer = New System.Windows.Forms.Label
        Me.TNomer = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TNaim = New System.Windows.Forms.TextBox
        Me.TabFind = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.usl = New System.Windows.Forms.ComboBox
        Me.tNaim2 = New System.Windows.Forms.TextBox
        Me.BtnStart = New System.Windows.Forms.Button
        Me.tNaim1 = New System.Windows.Forms.TextBox
        Me.PanSm = New System.Windows.Forms.Panel
        Me.ContOsm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MOsmSave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.MOsmAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.MOsmDel = New System.Windows.Forms.ToolStripMenuItem
        Me.MOsmRenum = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.MSrav = New System.Windows.Forms.ToolStripMenuItem
        Me.MOsmPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.MOsmInf = New System.Windows.Forms.ToolStripMenuItem
        Me.MOsmVxod = New System.Windows.Forms.ToolStripMenuItem
        Me.TShifr = New System.Windows.Forms.TextBox
        Me.Kf = New System.Windows.Forms.ComboBox
        Me._Smr1 = New System.Windows.Forms.TextBox
        Me._Smr2 = New System.Windows.Forms.TextBox
        Me.SumKf1 = New System.Windows.Forms.TextBox
        Me.SumKf2 = New System.Windows.Forms.TextBox
        Me.ProcKf = New System.Windows.Forms.TextBox
        Me.Lk = New System.Windows.Forms.Label
        Me.LKf = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.DownO = New System.Windows.Forms.Button
        Me.UpO = New System.Windows.Forms.Button
        Me.TIt1 = New System.Windows.Forms.TextBox
        Me.TIt2 = New System.Windows.Forms.TextBox
        Me.LPR = New System.Windows.Forms.Label
        Me.SumPR1 = New System.Windows.Forms.TextBox
        Me.SumPR2 = New System.Windows.Forms.TextBox
        Me.LOB = New System.Windows.Forms.Label
        Me.SumOB1 = New System.Windows.Forms.TextBox
        Me.SumOB2 = New System.Windows.Forms.TextBox
        Me.LSMR = New System.Windows.Forms.Label
        Me.SumSMR1 = New System.Windows.Forms.TextBox
        Me.SumSMR2 = New System.Windows.Forms.TextBox
        Me.LO2 = New System.Windows.Forms.Label
        Me.LO1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TNomerSm = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TNaimSm = New System.Windows.Forms.TextBox
        Me.DgSmeta = New System.Windows.Forms.DataGridView
        Me.nomO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NommO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NaimO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SumO_SMR1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SumO_SMR2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SumO_OB1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SumO_OB2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SumO_PR1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SumO_PR2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PanLsm = New System.Windows.Forms.Panel
        Me.SplitLsm = New System.Windows.Forms.SplitContainer
        Me.ContSm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MInsL = New System.Windows.Forms.ToolStripMenuItem
        Me.MRenumL = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MDelL = New System.Windows.Forms.ToolStripMenuItem
        Me.MCopyL = New System.Windows.Forms.ToolStripMenuItem
        Me.MPasteL = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MAutoL = New System.Windows.Forms.ToolStripMenuItem
        Me.MetalV = New System.Windows.Forms.ToolStripMenuItem
        Me.MParam = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MNewLR = New System.Windows.Forms.ToolStripMenuItem
        Me.MDelLR = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.MkfL = New System.Windows.Forms.ToolStripMenuItem
        Me.TkfL = New System.Windows.Forms.ToolStripTextBox
        Me.MkfLR = New System.Windows.Forms.ToolStripMenuItem
        Me.TkfLR = New System.Windows.Forms.ToolStripTextBox
        Me.LSm0 = New System.Windows.Forms.Label
        Me.Vid = New System.Windows.Forms.ComboBox
        Me.LSm2 = New System.Windows.Forms.Label
        Me.LVid = New System.Windows.Forms.Label
        Me.LSm1 = New System.Windows.Forms.Label
        Me.TNomerLsm = New System.Windows.Forms.TextBox
        Me.Sum2 = New System.Windows.Forms.TextBox
        Me.LNomerLsm = New System.Windows.Forms.Label
        Me.Sum1 = New System.Windows.Forms.TextBox
        Me.TNaimLsm = New System.Windows.Forms.TextBox
        Me.LNaimLsm = New System.Windows.Forms.Label
        Me.dgvLsm = New WindowsApplication2.CustDGV
        Me.m = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.R = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.nn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.p = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.naime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.izm = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.k = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.e1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.e2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.s1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.s2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TNamer = New System.Windows.Forms.TextBox
        Me.DownL = New System.Windows.Forms.Button
        Me.UpL = New System.Windows.Forms.Button
        Me.PanStr = New System.Windows.Forms.Panel
        Me.ContStr = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MStrSave = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem12 = New System.Windows.Forms.ToolStripSeparator
        Me.MStrAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.MStrDel = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem16 = New System.Windows.Forms.ToolStripSeparator
        Me.MStrExport = New System.Windows.Forms.ToolStripMenuItem
        Me.MStrRenum = New System.Windows.Forms.ToolStripMenuItem
        Me.MStrPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.LStIt = New System.Windows.Forms.Label
        Me.DownS = New System.Windows.Forms.Button
        Me.UpS = New System.Windows.Forms.Button
        Me.BtnKfStr = New System.Windows.Forms.Button
        Me.TStIt1 = New System.Windows.Forms.TextBox
        Me.TStIt2 = New System.Windows.Forms.TextBox
        Me.LStPR = New System.Windows.Forms.Label
        Me.StPR1 = New System.Windows.Forms.TextBox
        Me.StPR2 = New System.Windows.Forms.TextBox
        Me.LStOB = New System.Windows.Forms.Label
        Me.StOB1 = New System.Windows.Forms.TextBox
        Me.StOB2 = New System.Windows.Forms.TextBox
        Me.LStSMR = New System.Windows.Forms.Label
        Me.StSMR1 = New System.Windows.Forms.TextBox
        Me.StSMR2 = New System.Windows.Forms.TextBox
        Me.LSt2 = New System.Windows.Forms.Label
        Me.LSt1 = New System.Windows.Forms.Label
        Me.dgStr = New System.Windows.Forms.DataGridView
        Me.nom = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Nomm = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Naim = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Sum_SMR1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Sum_SMR2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Sum_OB1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Sum_OB2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Sum_PR1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Sum_PR2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Gl = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.N = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.T = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Lstr1 = New System.Windows.Forms.Label
        Me.TNomerStr = New System.Windows.Forms.TextBox
        Me.Lstr2 = New System.Windows.Forms.Label
        Me.TNaimStr = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContTreeDB.SuspendLayout()
        Me.Tab.SuspendLayout()
        Me.TabParam.SuspendLayout()
        Me.TabFind.SuspendLayout()
        Me.PanSm.SuspendLayout()
        Me.ContOsm.SuspendLayout()
        CType(Me.DgSmeta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanLsm.SuspendLayout()
        CType(Me.SplitLsm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitLsm.Panel1.SuspendLayout()
        Me.SplitLsm.Panel2.SuspendLayout()
        Me.SplitLsm.SuspendLayout()
        Me.ContSm.SuspendLayout()
        CType(Me.dgvLsm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanStr.SuspendLayout()
        Me.ContStr.SuspendLayout()
        CType(Me.dgStr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImList
        '
        Me.ImList.ImageStream = CType(resources.GetObject("ImList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImList.Images.SetKeyName(0, "")
        Me.ImList.Images.SetKeyName(1, "")
        Me.ImList.Images.SetKeyName(2, "")
        Me.ImList.Images.SetKeyName(3, "")
        Me.ImList.Images.SetKeyName(4, "")
        Me.ImList.Images.SetKeyName(5, "")
        Me.ImList.Images.SetKeyName(6, "")
        Me.ImList.Images.SetKeyName(7, "")
        Me.ImList.Images.SetKeyName(8, "")
        Me.ImList.Images.SetKeyName(9, "")
        Me.ImList.Images.SetKeyName(10, "wand.png")
        Me.ImList.Images.SetKeyName(11, "")
        Me.ImList.Images.SetKeyName(12, "")
        Me.ImList.Images.SetKeyName(13, "")
        Me.ImList.Images.SetKeyName(14, "")
        Me.ImList.Images.SetKeyName(15, "")
        Me.ImList.Images.SetKeyName(16, "")
        '
        'ContBar
        '
        Me.ContBar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuKf, Me.MenuItem1, Me.MenuVrem, Me.MenuDop, Me.MenuDir, Me.MenuRezerv, Me.MenuKoef, Me.MenuItem6, Me.MenuDB, Me.MenuItem3, Me.MenuAbout})
        '
        'MenuKf
        '
        Me.MenuKf.Index = 0
        Me.MenuKf.Text = "Проценты к стоимости объекта"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'MenuVrem
        '
        Me.MenuVrem.Index = 2
        Me.MenuVrem.Text = "Временные здания и сооружения (%)"
        '
        'MenuDop
        '
        Me.MenuDop.Index = 3
        Me.MenuDop.Text = "Прочие работы и затраты"
        '
        'MenuDir
        '
        Me.MenuDir.Index = 4
        Me.MenuDir.Text = "Содержание дирекции (%)"
        '
        'MenuRezerv
        '
        Me.MenuRezerv.Index = 5
        Me.MenuRezerv.Text = "Дополнительные начисления (%)"
        '
        'MenuKoef
        '
        Me.MenuKoef.Index = 6
        Me.MenuKoef.Text = "Прогнозные коэффициенты инфляции"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 7
        Me.MenuItem6.Text = "-"
        '
        'MenuDB
        '
        Me.MenuDB.Index = 8
        Me.MenuDB.Text = "Добавить новый выпуск ТСН-2001.18"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 9
        Me.MenuItem3.Text = "-"
        '
        'MenuAbout
        '
        Me.MenuAbout.Index = 10
        Me.MenuAbout.Text = "О программе"
        '
        'tBar
        '
        Me.tBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tBar.AutoSize = False
        Me.tBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.BtnNew, Me.BtnOpen, Me.BtnAccept, Me.BtnFree, Me.Sep1, Me.BtnTree, Me.BtnFind, Me.BtnFiltr, Me.BtnBook, Me.Sep2, Me.BtnDel, Me.Sep3, Me.BtnServis, Me.BtnPrint, Me.BtnSave, Me.BtnImp, Me.BtnClose})
        Me.tBar.ButtonSize = New System.Drawing.Size(55, 45)
        Me.tBar.DropDownArrows = True
        Me.tBar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tBar.ImageList = Me.ImList
        Me.tBar.Location = New System.Drawing.Point(0, 0)
        Me.tBar.Name = "tBar"
        Me.tBar.ShowToolTips = True
        Me.tBar.Size = New System.Drawing.Size(792, 42)
        Me.tBar.TabIndex = 0
        '
        'BtnNew
        '
        Me.BtnNew.ImageIndex = 0
        Me.BtnNew.Name = "BtnNew"
        Me.BtnNew.Text = "Создать"
        Me.BtnNew.ToolTipText = "Создание новой папки, стройки, сметы или нового объекта"
        '
        'BtnOpen
        '
        Me.BtnOpen.ImageIndex = 11
        Me.BtnOpen.Name = "BtnOpen"
        Me.BtnOpen.Text = "Открыть"
        Me.BtnOpen.ToolTipText = "Открыть объект, смету"
        '
        'BtnAccept
        '
        Me.BtnAccept.ImageIndex = 6
        Me.BtnAccept.Name = "BtnAccept"
        Me.BtnAccept.Text = "Привязать"
        Me.BtnAccept.ToolTipText = "Привязать смету"
        '
        'BtnFree
        '
        Me.BtnFree.ImageIndex = 7
        Me.BtnFree.Name = "BtnFree"
        Me.BtnFree.Text = "Освободить"
        Me.BtnFree.ToolTipText = "Освободить смету"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BtnTree
        '
        Me.BtnTree.ImageIndex = 3
        Me.BtnTree.Name = "BtnTree"
        Me.BtnTree.Pushed = True
        Me.BtnTree.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BtnTree.Text = "Иерархия"
        Me.BtnTree.ToolTipText = "Скрыть/Отобразить иерархию"
        '
        'BtnFind
        '
        Me.BtnFind.ImageIndex = 1
        Me.BtnFind.Name = "BtnFind"
        Me.BtnFind.Text = "Найти"
        Me.BtnFind.ToolTipText = "Поиск в сметах"
        '
        'BtnFiltr
        '
        Me.BtnFiltr.ImageIndex = 10
        Me.BtnFiltr.Name = "BtnFiltr"
        Me.BtnFiltr.Text = "Автопоиск"
        Me.BtnFiltr.ToolTipText = "Работа с фильтром в ТСН-2001.18"
        '
        'BtnBook
        '
        Me.BtnBook.ImageIndex = 15
        Me.BtnBook.Name = "BtnBook"
        Me.BtnBook.Text = "ТСН-2001.18"
        Me.BtnBook.ToolTipText = "Выбрать показатель"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BtnDel
        '
        Me.BtnDel.ImageIndex = 4
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Text = "Удалить"
        Me.BtnDel.ToolTipText = "Удаление узла"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BtnServis
        '
        Me.BtnServis.DropDownMenu = Me.ContBar
        Me.BtnServis.ImageIndex = 5
        Me.BtnServis.Name = "BtnServis"
        Me.BtnServis.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.BtnServis.Text = "Сервис"
        Me.BtnServis.ToolTipText = "Дополнительные функции"
        '
        'BtnPrint
        '
        Me.BtnPrint.ImageIndex = 9
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Text = "Печать"
        Me.BtnPrint.ToolTipText = "Печать"
        '
        'BtnSave
        '
        Me.BtnSave.ImageIndex = 8
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Text = "Сохранить"
        Me.BtnSave.ToolTipText = "Сохранить объект"
        '
        'BtnImp
        '
        Me.BtnImp.ImageIndex = 12
        Me.BtnImp.Name = "BtnImp"
        Me.BtnImp.Text = "Импорт"
        Me.BtnImp.ToolTipText = "Импорт смет"
        '
        'BtnClose
        '
        Me.BtnClose.ImageIndex = 13
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Text = "Закрыть"
        Me.BtnClose.ToolTipText = "Закрыть"
        '
        'TreeDB
        '
        Me.TreeDB.ContextMenuStrip = Me.ContTreeDB
        Me.TreeDB.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeDB.HideSelection = False
        Me.TreeDB.HotTracking = True
        Me.TreeDB.ImageIndex = 0
        Me.TreeDB.ImageList = Me.ImTreeDB
        Me.TreeDB.Location = New System.Drawing.Point(0, 42)
        Me.TreeDB.Name = "TreeDB"
        Me.TreeDB.SelectedImageIndex = 0
        Me.TreeDB.Size = New System.Drawing.Size(160, 524)
        Me.TreeDB.TabIndex = 1
        '
        'ContTreeDB
        '
        Me.ContTreeDB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MOpen, Me.MUnDel, Me.MSep1, Me.MCopy, Me.MPaste, Me.MSep2, Me.MDel, Me.MSep3, Me.MFind, Me.MCreate, Me.MExp})
        Me.ContTreeDB.Name = "ContTreeDB"
        Me.ContTreeDB.Size = New System.Drawing.Size(167, 198)
        '
        'MOpen
        '
        Me.MOpen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.MOpen.Name = "MOpen"
        Me.MOpen.Size = New System.Drawing.Size(166, 22)
        Me.MOpen.Text = "Открыть"
        '
        'MUnDel
        '
        Me.MUnDel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.MUnDel.Name = "MUnDel"
        Me.MUnDel.Size = New System.Drawing.Size(166, 22)
        Me.MUnDel.Text = "Восстановить"
        '
        'MSep1
        '
        Me.MSep1.Name = "MSep1"
        Me.MSep1.Size = New System.Drawing.Size(163, 6)
        '
        'MCopy
        '
        Me.MCopy.Image = CType(resources.GetObject("MCopy.Image"), System.Drawing.Image)
        Me.MCopy.Name = "MCopy"
        Me.MCopy.Size = New System.Drawing.Size(166, 22)
        Me.MCopy.Text = "Копировать"
        '
        'MPaste
        '
        Me.MPaste.Enabled = False
        Me.MPaste.Image = CType(resources.GetObject("MPaste.Image"), System.Drawing.Image)
        Me.MPaste.Name = "MPaste"
        Me.MPaste.Size = New System.Drawing.Size(166, 22)
        Me.MPaste.Text = "Вставить"
        '
        'MSep2
        '
        Me.MSep2.Name = "MSep2"
        Me.MSep2.Size = New System.Drawing.Size(163, 6)
        '
        'MDel
        '
        Me.MDel.Image = CType(resources.GetObject("MDel.Image"), System.Drawing.Image)
        Me.MDel.Name = "MDel"
        Me.MDel.Size = New System.Drawing.Size(166, 22)
        Me.MDel.Text = "Удалить"
        '
        'MSep3
        '
        Me.MSep3.Name = "MSep3"
        Me.MSep3.Size = New System.Drawing.Size(163, 6)
        '
        'MFind
        '
        Me.MFind.Image = CType(resources.GetObject("MFind.Image"), System.Drawing.Image)
        Me.MFind.Name = "MFind"
        Me.MFind.Size = New System.Drawing.Size(166, 22)
        Me.MFind.Text = "Найти"
        '
        'MCreate
        '
        Me.MCreate.Name = "MCreate"
        Me.MCreate.Size = New System.Drawing.Size(166, 22)
        Me.MCreate.Text = "Создать"
        '
        'MExp
        '
        Me.MExp.Image = CType(resources.GetObject("MExp.Image"), System.Drawing.Image)
        Me.MExp.Name = "MExp"
        Me.MExp.Size = New System.Drawing.Size(166, 22)
        Me.MExp.Text = "Экспорт"
        '
        'ImTreeDB
        '
        Me.ImTreeDB.ImageStream = CType(resources.GetObject("ImTreeDB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImTreeDB.TransparentColor = System.Drawing.Color.Transparent
        Me.ImTreeDB.Images.SetKeyName(0, "folder.png")
        Me.ImTreeDB.Images.SetKeyName(1, "building.png")
        Me.ImTreeDB.Images.SetKeyName(2, "page.png")
        Me.ImTreeDB.Images.SetKeyName(3, "page_white_horizontal.png")
        Me.ImTreeDB.Images.SetKeyName(4, "folder_go.png")
        Me.ImTreeDB.Images.SetKeyName(5, "page_go.png")
        Me.ImTreeDB.Images.SetKeyName(6, "bin_closed.png")
        Me.ImTreeDB.Images.SetKeyName(7, "tick.png")
        Me.ImTreeDB.Images.SetKeyName(8, "bin.png")
        Me.ImTreeDB.Images.SetKeyName(9, "building_go.png")
        Me.ImTreeDB.Images.SetKeyName(10, "page_white_go.png")
        Me.ImTreeDB.Images.SetKeyName(11, "chart_bar.png")
        Me.ImTreeDB.Images.SetKeyName(12, "chart_bar_go.PNG")
        Me.ImTreeDB.Images.SetKeyName(13, "page_link.png")
        Me.ImTreeDB.Images.SetKeyName(14, "building_link.png")
        Me.ImTreeDB.Images.SetKeyName(15, "page_attach.png")
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(160, 42)
        Me.Splitter1.MinExtra = 100
        Me.Splitter1.MinSize = 35
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 524)
        Me.Splitter1.TabIndex = 7
        Me.Splitter1.TabStop = False
        '
        'Tab
        '
        Me.Tab.Controls.Add(Me.TabParam)
        Me.Tab.Controls.Add(Me.TabFind)
        Me.Tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab.Location = New System.Drawing.Point(163, 42)
        Me.Tab.Name = "Tab"
        Me.Tab.SelectedIndex = 0
        Me.Tab.Size = New System.Drawing.Size(629, 524)
        Me.Tab.TabIndex = 9
        '
        'TabParam
        '
        Me.TabParam.Controls.Add(Me.RegD)
        Me.TabParam.Controls.Add(Me.mReg)
        Me.TabParam.Controls.Add(Me.BtnDo)
        Me.TabParam.Controls.Add(Me.lReg)
        Me.TabParam.Controls.Add(Me.pBar)
        Me.TabParam.Controls.Add(Me.BtnOk)
        Me.TabParam.Controls.Add(Me.LVidLsm)
        Me.TabParam.Controls.Add(Me.VidLsm)
        Me.TabParam.Controls.Add(Me.LNomer)
        Me.TabParam.Controls.Add(Me.TNomer)
        Me.TabParam.Controls.Add(Me.Label1)
        Me.TabParam.Controls.Add(Me.TNaim)
        Me.TabParam.Location = New System.Drawing.Point(4, 22)
        Me.TabParam.Name = "TabParam"
        Me.TabParam.Size = New System.Drawing.Size(621, 498)
        Me.TabParam.TabIndex = 0
        Me.TabParam.Text = "Свойства"
        '
        'RegD
        '
        Me.RegD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RegD.CustomFormat = "MMMM yyyy"
        Me.RegD.Enabled = False
        Me.RegD.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.RegD.Location = New System.Drawing.Point(8, 342)
        Me.RegD.MaxDate = New Date(2011, 12, 31, 0, 0, 0, 0)
        Me.RegD.MinDate = New Date(2011, 1, 1, 0, 0, 0, 0)
        Me.RegD.Name = "RegD"
        Me.RegD.Size = New System.Drawing.Size(193, 20)
        Me.RegD.TabIndex = 45
        Me.RegD.Value = New Date(2011, 1, 1, 0, 0, 0, 0)
        Me.RegD.Visible = False
        '
        'mReg
        '
        Me.mReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.mReg.Location = New System.Drawing.Point(131, 315)
        Me.mReg.Name = "mReg"
        Me.mReg.Size = New System.Drawing.Size(102, 24)
        Me.mReg.TabIndex = 44
        Me.mReg.Text = "Пересчитать"
        Me.mReg.Visible = False
        '
        'BtnDo
        '
        Me.BtnDo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnDo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDo.Location = New System.Drawing.Point(76, 390)
        Me.BtnDo.Name = "BtnDo"
        Me.BtnDo.Size = New System.Drawing.Size(80, 20)
        Me.BtnDo.TabIndex = 41
        Me.BtnDo.Text = "Старт"
        Me.BtnDo.Visible = False
        '
        'lReg
        '
        Me.lReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lReg.Location = New System.Drawing.Point(7, 314)
        Me.lReg.Name = "lReg"
        Me.lReg.Size = New System.Drawing.Size(232, 24)
        Me.lReg.TabIndex = 43
        Me.lReg.Text = "Выпуск ТСН-2001.18"
        Me.lReg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lReg.Visible = False
        '
        'pBar
        '
        Me.pBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pBar.Location = New System.Drawing.Point(8, 369)
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(193, 16)
        Me.pBar.Step = 1
        Me.pBar.TabIndex = 11
        Me.pBar.Visible = False
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(526, 40)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(88, 20)
        Me.BtnOk.TabIndex = 5
        Me.BtnOk.Text = "Изменить"
        '
        'LVidLsm
        '
        Me.LVidLsm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVidLsm.Location = New System.Drawing.Point(438, 72)
        Me.LVidLsm.Name = "LVidLsm"
        Me.LVidLsm.Size = New System.Drawing.Size(80, 23)
        Me.LVidLsm.TabIndex = 28
        Me.LVidLsm.Text = "Вид сметы"
        '
        'VidLsm
        '
        Me.VidLsm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VidLsm.Enabled = False
        Me.VidLsm.Items.AddRange(New Object() {"СМР", "Оборудование", "Прочие затраты"})
        Me.VidLsm.Location = New System.Drawing.Point(438, 95)
        Me.VidLsm.Name = "VidLsm"
        Me.VidLsm.Size = New System.Drawing.Size(168, 21)
        Me.VidLsm.TabIndex = 2
        '
        'LNomer
        '
        Me.LNomer.Location = New System.Drawing.Point(8, 72)
        Me.LNomer.Name = "LNomer"
        Me.LNomer.Size = New System.Drawing.Size(80, 23)
        Me.LNomer.TabIndex = 23
        Me.LNomer.Text = "Номер"
        '
        'TNomer
        '
        Me.TNomer.Enabled = False
        Me.TNomer.Location = New System.Drawing.Point(8, 96)
        Me.TNomer.Name = "TNomer"
        Me.TNomer.Size = New System.Drawing.Size(388, 20)
        Me.TNomer.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 23)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Наименование"
        '
        'TNaim
        '
        Me.TNaim.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TNaim.Location = New System.Drawing.Point(8, 40)
        Me.TNaim.Name = "TNaim"
        Me.TNaim.Size = New System.Drawing.Size(510, 20)
        Me.TNaim.TabIndex = 0
        '
        'TabFind
        '
        Me.TabFind.Controls.Add(Me.Label3)
        Me.TabFind.Controls.Add(Me.Label2)
        Me.TabFind.Controls.Add(Me.usl)
        Me.TabFind.Controls.Add(Me.tNaim2)
        Me.TabFind.Controls.Add(Me.BtnStart)
        Me.TabFind.Controls.Add(Me.tNaim1)
        Me.TabFind.Location = New System.Drawing.Point(4, 22)
        Me.TabFind.Name = "TabFind"
        Me.TabFind.Size = New System.Drawing.Size(621, 498)
        Me.TabFind.TabIndex = 1
        Me.TabFind.Text = "Поиск"
        Me.TabFind.Visible = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(205, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 21)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "условие"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 20)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Введите строки для поиска"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'usl
        '
        Me.usl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.usl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.usl.Items.AddRange(New Object() {"И", "ИЛИ"})
        Me.usl.Location = New System.Drawing.Point(311, 128)
        Me.usl.Name = "usl"
        Me.usl.Size = New System.Drawing.Size(56, 21)
        Me.usl.TabIndex = 1
        '
        'tNaim2
        '
        Me.tNaim2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tNaim2.Location = New System.Drawing.Point(15, 160)
        Me.tNaim2.Name = "tNaim2"
        Me.tNaim2.Size = New System.Drawing.Size(387, 20)
        Me.tNaim2.TabIndex = 2
        '
        'BtnStart
        '
        Me.BtnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnStart.Image = CType(resources.GetObject("BtnStart.Image"), System.Drawing.Image)
        Me.BtnStart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnStart.Location = New System.Drawing.Point(311, 397)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(97, 30)
        Me.BtnStart.TabIndex = 3
        Me.BtnStart.Text = "Найти"
        '
        'tNaim1
        '
        Me.tNaim1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tNaim1.Location = New System.Drawing.Point(15, 98)
        Me.tNaim1.Name = "tNaim1"
        Me.tNaim1.Size = New System.Drawing.Size(387, 20)
        Me.tNaim1.TabIndex = 0
        '
        'PanSm
        '
        Me.PanSm.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanSm.ContextMenuStrip = Me.ContOsm
        Me.PanSm.Controls.Add(Me.TShifr)
        Me.PanSm.Controls.Add(Me.Kf)
        Me.PanSm.Controls.Add(Me._Smr1)
        Me.PanSm.Controls.Add(Me._Smr2)
        Me.PanSm.Controls.Add(Me.SumKf1)
        Me.PanSm.Controls.Add(Me.SumKf2)
        Me.PanSm.Controls.Add(Me.ProcKf)
        Me.PanSm.Controls.Add(Me.Lk)
        Me.PanSm.Controls.Add(Me.LKf)
        Me.PanSm.Controls.Add(Me.Label4)
        Me.PanSm.Controls.Add(Me.DownO)
        Me.PanSm.Controls.Add(Me.UpO)
        Me.PanSm.Controls.Add(Me.TIt1)
        Me.PanSm.Controls.Add(Me.TIt2)
        Me.PanSm.Controls.Add(Me.LPR)
        Me.PanSm.Controls.Add(Me.SumPR1)
        Me.PanSm.Controls.Add(Me.SumPR2)
        Me.PanSm.Controls.Add(Me.LOB)
        Me.PanSm.Controls.Add(Me.SumOB1)
        Me.PanSm.Controls.Add(Me.SumOB2)
        Me.PanSm.Controls.Add(Me.LSMR)
        Me.PanSm.Controls.Add(Me.SumSMR1)
        Me.PanSm.Controls.Add(Me.SumSMR2)
        Me.PanSm.Controls.Add(Me.LO2)
        Me.PanSm.Controls.Add(Me.LO1)
        Me.PanSm.Controls.Add(Me.Label5)
        Me.PanSm.Controls.Add(Me.TNomerSm)
        Me.PanSm.Controls.Add(Me.Label6)
        Me.PanSm.Controls.Add(Me.TNaimSm)
        Me.PanSm.Controls.Add(Me.DgSmeta)
        Me.PanSm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanSm.Location = New System.Drawing.Point(163, 42)
        Me.PanSm.Name = "PanSm"
        Me.PanSm.Size = New System.Drawing.Size(629, 524)
        Me.PanSm.TabIndex = 10
        Me.PanSm.Visible = False
        '
        'ContOsm
        '
        Me.ContOsm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MOsmSave, Me.MenuItem8, Me.MOsmAdd, Me.MOsmDel, Me.MOsmRenum, Me.MenuItem9, Me.MSrav, Me.MOsmPrint, Me.ToolStripSeparator5, Me.MOsmInf, Me.MOsmVxod})
        Me.ContOsm.Name = "ContOsm"
        Me.ContOsm.Size = New System.Drawing.Size(191, 198)
        '
        'MOsmSave
        '
        Me.MOsmSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.MOsmSave.Image = CType(resources.GetObject("MOsmSave.Image"), System.Drawing.Image)
        Me.MOsmSave.Name = "MOsmSave"
        Me.MOsmSave.Size = New System.Drawing.Size(190, 22)
        Me.MOsmSave.Text = "Сохранить"
        '
        'MenuItem8
        '
        Me.MenuItem8.Name = "MenuItem8"
        Me.MenuItem8.Size = New System.Drawing.Size(187, 6)
        '
        'MOsmAdd
        '
        Me.MOsmAdd.Image = CType(resources.GetObject("MOsmAdd.Image"), System.Drawing.Image)
        Me.MOsmAdd.Name = "MOsmAdd"
        Me.MOsmAdd.Size = New System.Drawing.Size(190, 22)
        Me.MOsmAdd.Text = "Привязать"
        '
        'MOsmDel
        '
        Me.MOsmDel.Image = CType(resources.GetObject("MOsmDel.Image"), System.Drawing.Image)
        Me.MOsmDel.Name = "MOsmDel"
        Me.MOsmDel.Size = New System.Drawing.Size(190, 22)
        Me.MOsmDel.Text = "Освободить"
        '
        'MOsmRenum
        '
        Me.MOsmRenum.Name = "MOsmRenum"
        Me.MOsmRenum.Size = New System.Drawing.Size(190, 22)
        Me.MOsmRenum.Text = "Перенумерация"
        '
        'MenuItem9
        '
        Me.MenuItem9.Name = "MenuItem9"
        Me.MenuItem9.Size = New System.Drawing.Size(187, 6)
        '
        'MSrav
        '
        Me.MSrav.Name = "MSrav"
        Me.MSrav.Size = New System.Drawing.Size(190, 22)
        Me.MSrav.Text = "Протокол сравнения"
        '
        'MOsmPrint
        '
        Me.MOsmPrint.Image = CType(resources.GetObject("MOsmPrint.Image"), System.Drawing.Image)
        Me.MOsmPrint.Name = "MOsmPrint"
        Me.MOsmPrint.Size = New System.Drawing.Size(190, 22)
        Me.MOsmPrint.Text = "Печать"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(187, 6)
        '
        'MOsmInf
        '
        Me.MOsmInf.Name = "MOsmInf"
        Me.MOsmInf.Size = New System.Drawing.Size(190, 22)
        Me.MOsmInf.Text = "Информация"
        '
        'MOsmVxod
        '
        Me.MOsmVxod.Name = "MOsmVxod"
        Me.MOsmVxod.Size = New System.Drawing.Size(190, 22)
        Me.MOsmVxod.Text = "Открыть смету"
        '
        'TShifr
        '
        Me.TShifr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TShifr.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TShifr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TShifr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TShifr.ForeColor = System.Drawing.Color.LightSteelBlue
        Me.TShifr.Location = New System.Drawing.Point(74, 448)
        Me.TShifr.Name = "TShifr"
        Me.TShifr.ReadOnly = True
        Me.TShifr.Size = New System.Drawing.Size(39, 13)
        Me.TShifr.TabIndex = 109
        Me.TShifr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Kf
        '
        Me.Kf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Kf.FormattingEnabled = True
        ' Mono draws no list item taller than ItemHeight, and the font is taller than 13 (the list was blank); .NET ignores it here
        Me.Kf.Location = New System.Drawing.Point(4, 413)
        Me.Kf.Name = "Kf"
        Me.Kf.Size = New System.Drawing.Size(469, 21)
        Me.Kf.TabIndex = 108
        '
        '_Smr1
        '
        Me._Smr1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Smr1.BackColor = System.Drawing.Color.LightSteelBlue
        Me._Smr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me._Smr1.Location = New System.Drawing.Point(74, 472)
        Me._Smr1.Name = "_Smr1"
        Me._Smr1.ReadOnly = True
        Me._Smr1.Size = New System.Drawing.Size(39, 20)
        Me._Smr1.TabIndex = 106
        Me._Smr1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._Smr1.Visible = False
        '
        '_Smr2
        '
        Me._Smr2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Smr2.BackColor = System.Drawing.Color.LightSteelBlue
        Me._Smr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me._Smr2.Location = New System.Drawing.Point(74, 494)
        Me._Smr2.Name = "_Smr2"
        Me._Smr2.ReadOnly = True
        Me._Smr2.Size = New System.Drawing.Size(39, 20)
        Me._Smr2.TabIndex = 105
        Me._Smr2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._Smr2.Visible = False
        '
        'SumKf1
        '
        Me.SumKf1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumKf1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumKf1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumKf1.Location = New System.Drawing.Point(535, 408)
        Me.SumKf1.Name = "SumKf1"
        Me.SumKf1.ReadOnly = True
        Me.SumKf1.Size = New System.Drawing.Size(89, 20)
        Me.SumKf1.TabIndex = 104
        Me.SumKf1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SumKf2
        '
        Me.SumKf2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumKf2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumKf2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumKf2.Location = New System.Drawing.Point(535, 430)
        Me.SumKf2.Name = "SumKf2"
        Me.SumKf2.ReadOnly = True
        Me.SumKf2.Size = New System.Drawing.Size(89, 20)
        Me.SumKf2.TabIndex = 103
        Me.SumKf2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ProcKf
        '
        Me.ProcKf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcKf.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ProcKf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ProcKf.Location = New System.Drawing.Point(481, 414)
        Me.ProcKf.Name = "ProcKf"
        Me.ProcKf.ReadOnly = True
        Me.ProcKf.Size = New System.Drawing.Size(48, 20)
        Me.ProcKf.TabIndex = 101
        '
        'Lk
        '
        Me.Lk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lk.Location = New System.Drawing.Point(481, 396)
        Me.Lk.Name = "Lk"
        Me.Lk.Size = New System.Drawing.Size(48, 14)
        Me.Lk.TabIndex = 102
        Me.Lk.Text = "%, руб."
        Me.Lk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LKf
        '
        Me.LKf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LKf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LKf.Location = New System.Drawing.Point(6, 396)
        Me.LKf.Name = "LKf"
        Me.LKf.Size = New System.Drawing.Size(182, 14)
        Me.LKf.TabIndex = 100
        Me.LKf.Text = "Процент к стоимости объекта"
        Me.LKf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(133, 450)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 13)
        Me.Label4.TabIndex = 98
        Me.Label4.Text = "Итого по объекту"
        '
        'DownO
        '
        Me.DownO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DownO.BackColor = System.Drawing.Color.LightSteelBlue
        Me.DownO.Image = CType(resources.GetObject("DownO.Image"), System.Drawing.Image)
        Me.DownO.Location = New System.Drawing.Point(24, 482)
        Me.DownO.Name = "DownO"
        Me.DownO.Size = New System.Drawing.Size(32, 32)
        Me.DownO.TabIndex = 97
        Me.ToolTip1.SetToolTip(Me.DownO, "Переместить смету вниз")
        Me.DownO.UseVisualStyleBackColor = False
        '
        'UpO
        '
        Me.UpO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UpO.BackColor = System.Drawing.Color.LightSteelBlue
        Me.UpO.Image = CType(resources.GetObject("UpO.Image"), System.Drawing.Image)
        Me.UpO.Location = New System.Drawing.Point(24, 450)
        Me.UpO.Name = "UpO"
        Me.UpO.Size = New System.Drawing.Size(32, 32)
        Me.UpO.TabIndex = 96
        Me.ToolTip1.SetToolTip(Me.UpO, "Переместить смету вверх")
        Me.UpO.UseVisualStyleBackColor = False
        '
        'TIt1
        '
        Me.TIt1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TIt1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TIt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TIt1.Location = New System.Drawing.Point(119, 472)
        Me.TIt1.Name = "TIt1"
        Me.TIt1.ReadOnly = True
        Me.TIt1.Size = New System.Drawing.Size(124, 20)
        Me.TIt1.TabIndex = 80
        Me.TIt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TIt2
        '
        Me.TIt2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TIt2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TIt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TIt2.Location = New System.Drawing.Point(119, 494)
        Me.TIt2.Name = "TIt2"
        Me.TIt2.ReadOnly = True
        Me.TIt2.Size = New System.Drawing.Size(124, 20)
        Me.TIt2.TabIndex = 80
        Me.TIt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LPR
        '
        Me.LPR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LPR.Location = New System.Drawing.Point(535, 450)
        Me.LPR.Name = "LPR"
        Me.LPR.Size = New System.Drawing.Size(89, 14)
        Me.LPR.TabIndex = 79
        Me.LPR.Text = "Прочие"
        Me.LPR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SumPR1
        '
        Me.SumPR1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumPR1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumPR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumPR1.Location = New System.Drawing.Point(535, 472)
        Me.SumPR1.Name = "SumPR1"
        Me.SumPR1.ReadOnly = True
        Me.SumPR1.Size = New System.Drawing.Size(89, 20)
        Me.SumPR1.TabIndex = 78
        Me.SumPR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SumPR2
        '
        Me.SumPR2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumPR2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumPR2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumPR2.Location = New System.Drawing.Point(535, 494)
        Me.SumPR2.Name = "SumPR2"
        Me.SumPR2.ReadOnly = True
        Me.SumPR2.Size = New System.Drawing.Size(89, 20)
        Me.SumPR2.TabIndex = 78
        Me.SumPR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LOB
        '
        Me.LOB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LOB.Location = New System.Drawing.Point(445, 450)
        Me.LOB.Name = "LOB"
        Me.LOB.Size = New System.Drawing.Size(89, 14)
        Me.LOB.TabIndex = 77
        Me.LOB.Text = "Оборудование"
        Me.LOB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SumOB1
        '
        Me.SumOB1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumOB1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumOB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumOB1.ForeColor = System.Drawing.Color.Black
        Me.SumOB1.Location = New System.Drawing.Point(445, 472)
        Me.SumOB1.Name = "SumOB1"
        Me.SumOB1.ReadOnly = True
        Me.SumOB1.Size = New System.Drawing.Size(89, 20)
        Me.SumOB1.TabIndex = 76
        Me.SumOB1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SumOB2
        '
        Me.SumOB2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumOB2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumOB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumOB2.ForeColor = System.Drawing.Color.Black
        Me.SumOB2.Location = New System.Drawing.Point(445, 494)
        Me.SumOB2.Name = "SumOB2"
        Me.SumOB2.ReadOnly = True
        Me.SumOB2.Size = New System.Drawing.Size(89, 20)
        Me.SumOB2.TabIndex = 76
        Me.SumOB2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LSMR
        '
        Me.LSMR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LSMR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LSMR.Location = New System.Drawing.Point(351, 450)
        Me.LSMR.Name = "LSMR"
        Me.LSMR.Size = New System.Drawing.Size(89, 14)
        Me.LSMR.TabIndex = 75
        Me.LSMR.Text = "СМР"
        Me.LSMR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SumSMR1
        '
        Me.SumSMR1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumSMR1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumSMR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumSMR1.Location = New System.Drawing.Point(355, 472)
        Me.SumSMR1.Name = "SumSMR1"
        Me.SumSMR1.ReadOnly = True
        Me.SumSMR1.Size = New System.Drawing.Size(89, 20)
        Me.SumSMR1.TabIndex = 74
        Me.SumSMR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SumSMR2
        '
        Me.SumSMR2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumSMR2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SumSMR2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SumSMR2.Location = New System.Drawing.Point(355, 494)
        Me.SumSMR2.Name = "SumSMR2"
        Me.SumSMR2.ReadOnly = True
        Me.SumSMR2.Size = New System.Drawing.Size(89, 20)
        Me.SumSMR2.TabIndex = 74
        Me.SumSMR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LO2
        '
        Me.LO2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LO2.Location = New System.Drawing.Point(243, 498)
        Me.LO2.Name = "LO2"
        Me.LO2.Size = New System.Drawing.Size(112, 14)
        Me.LO2.TabIndex = 65
        Me.LO2.Text = "в текущих ценах"
        Me.LO2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LO1
        '
        Me.LO1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LO1.Location = New System.Drawing.Point(243, 476)
        Me.LO1.Name = "LO1"
        Me.LO1.Size = New System.Drawing.Size(112, 14)
        Me.LO1.TabIndex = 64
        Me.LO1.Text = "в ценах 2000 г."
        Me.LO1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 14)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Номер"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TNomerSm
        '
        Me.TNomerSm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TNomerSm.Location = New System.Drawing.Point(4, 20)
        Me.TNomerSm.Name = "TNomerSm"
        Me.TNomerSm.Size = New System.Drawing.Size(128, 20)
        Me.TNomerSm.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Location = New System.Drawing.Point(136, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 14)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "Наименование"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TNaimSm
        '
        Me.TNaimSm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TNaimSm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TNaimSm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TNaimSm.Location = New System.Drawing.Point(136, 20)
        Me.TNaimSm.Multiline = True
        Me.TNaimSm.Name = "TNaimSm"
        Me.TNaimSm.Size = New System.Drawing.Size(487, 33)
        Me.TNaimSm.TabIndex = 0
        '
        'DgSmeta
        '
        Me.DgSmeta.AllowUserToAddRows = False
        Me.DgSmeta.AllowUserToDeleteRows = False
        Me.DgSmeta.AllowUserToResizeRows = False
        Me.DgSmeta.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgSmeta.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DgSmeta.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DgSmeta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgSmeta.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.nomO, Me.NommO, Me.NaimO, Me.SumO_SMR1, Me.SumO_SMR2, Me.SumO_OB1, Me.SumO_OB2, Me.SumO_PR1, Me.SumO_PR2, Me.NO})
        Me.DgSmeta.ContextMenuStrip = Me.ContOsm
        Me.DgSmeta.EnableHeadersVisualStyles = False
        Me.DgSmeta.Location = New System.Drawing.Point(1, 57)
        Me.DgSmeta.MultiSelect = False
        Me.DgSmeta.Name = "DgSmeta"
        Me.DgSmeta.RowHeadersVisible = False
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.AntiqueWhite
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.Black
        Me.DgSmeta.RowsDefaultCellStyle = DataGridViewCellStyle22
        Me.DgSmeta.RowTemplate.Height = 20
        Me.DgSmeta.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DgSmeta.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgSmeta.Size = New System.Drawing.Size(628, 335)
        Me.DgSmeta.TabIndex = 32
        '
        'nomO
        '
        Me.nomO.DataPropertyName = "nom"
        Me.nomO.HeaderText = "№"
        Me.nomO.Name = "nomO"
        Me.nomO.ReadOnly = True
        Me.nomO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.nomO.Width = 25
        '
        'NommO
        '
        Me.NommO.DataPropertyName = "Nomm"
        Me.NommO.HeaderText = "Номер"
        Me.NommO.Name = "NommO"
        Me.NommO.ReadOnly = True
        Me.NommO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.NommO.Width = 70
        '
        'NaimO
        '
        Me.NaimO.DataPropertyName = "Naim"
        Me.NaimO.HeaderText = "Наименование"
        Me.NaimO.Name = "NaimO"
        Me.NaimO.ReadOnly = True
        Me.NaimO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.NaimO.Width = 180
        '
        'SumO_SMR1
        '
        Me.SumO_SMR1.DataPropertyName = "SumSMR1"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N0"
        Me.SumO_SMR1.DefaultCellStyle = DataGridViewCellStyle4
        Me.SumO_SMR1.HeaderText = "   СМР     2000г."
        Me.SumO_SMR1.Name = "SumO_SMR1"
        Me.SumO_SMR1.ReadOnly = True
        Me.SumO_SMR1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SumO_SMR1.Width = 90
        '
        'SumO_SMR2
        '
        Me.SumO_SMR2.DataPropertyName = "SumSMR2"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N0"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.SumO_SMR2.DefaultCellStyle = DataGridViewCellStyle5
        Me.SumO_SMR2.HeaderText = "   СМР     тек.цены"
        Me.SumO_SMR2.Name = "SumO_SMR2"
        Me.SumO_SMR2.ReadOnly = True
        Me.SumO_SMR2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SumO_OB1
        '
        Me.SumO_OB1.DataPropertyName = "SumOB1"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N0"
        Me.SumO_OB1.DefaultCellStyle = DataGridViewCellStyle6
        Me.SumO_OB1.HeaderText = "Оборудование 2000г."
        Me.SumO_OB1.Name = "SumO_OB1"
        Me.SumO_OB1.ReadOnly = True
        Me.SumO_OB1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SumO_OB1.Width = 90
        '
        'SumO_OB2
        '
        Me.SumO_OB2.DataPropertyName = "SumOB2"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle24.Format = "N0"
        Me.SumO_OB2.DefaultCellStyle = DataGridViewCellStyle24
        Me.SumO_OB2.HeaderText = "Оборудование тек.цены"
        Me.SumO_OB2.Name = "SumO_OB2"
        Me.SumO_OB2.ReadOnly = True
        Me.SumO_OB2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SumO_PR1
        '
        Me.SumO_PR1.DataPropertyName = "SumPR1"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N0"
        Me.SumO_PR1.DefaultCellStyle = DataGridViewCellStyle2
        Me.SumO_PR1.HeaderText = "  Прочие    2000г."
        Me.SumO_PR1.Name = "SumO_PR1"
        Me.SumO_PR1.ReadOnly = True
        Me.SumO_PR1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SumO_PR1.Width = 90
        '
        'SumO_PR2
        '
        Me.SumO_PR2.DataPropertyName = "SumPR2"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N0"
        Me.SumO_PR2.DefaultCellStyle = DataGridViewCellStyle3
        Me.SumO_PR2.HeaderText = " Прочие  тек.цены"
        Me.SumO_PR2.Name = "SumO_PR2"
        Me.SumO_PR2.ReadOnly = True
        Me.SumO_PR2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'NO
        '
        Me.NO.DataPropertyName = "Nomer"
        Me.NO.HeaderText = "N"
        Me.NO.Name = "NO"
        Me.NO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.NO.Visible = False
        '
        'PanLsm
        '
        Me.PanLsm.BackColor = System.Drawing.Color.Beige
        Me.PanLsm.Controls.Add(Me.SplitLsm)
        Me.PanLsm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanLsm.Location = New System.Drawing.Point(163, 42)
        Me.PanLsm.Name = "PanLsm"
        Me.PanLsm.Size = New System.Drawing.Size(629, 524)
        Me.PanLsm.TabIndex = 11
        Me.PanLsm.Visible = False
        '
        'SplitLsm
        '
        Me.SplitLsm.ContextMenuStrip = Me.ContSm
        Me.SplitLsm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitLsm.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitLsm.IsSplitterFixed = True
        Me.SplitLsm.Location = New System.Drawing.Point(0, 0)
        Me.SplitLsm.Name = "SplitLsm"
        Me.SplitLsm.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitLsm.Panel1
        '
        Me.SplitLsm.Panel1.BackColor = System.Drawing.Color.Beige
        Me.SplitLsm.Panel1.Controls.Add(Me.LSm0)
        Me.SplitLsm.Panel1.Controls.Add(Me.Vid)
        Me.SplitLsm.Panel1.Controls.Add(Me.LSm2)
        Me.SplitLsm.Panel1.Controls.Add(Me.LVid)
        Me.SplitLsm.Panel1.Controls.Add(Me.LSm1)
        Me.SplitLsm.Panel1.Controls.Add(Me.TNomerLsm)
        Me.SplitLsm.Panel1.Controls.Add(Me.Sum2)
        Me.SplitLsm.Panel1.Controls.Add(Me.LNomerLsm)
        Me.SplitLsm.Panel1.Controls.Add(Me.Sum1)
        Me.SplitLsm.Panel1.Controls.Add(Me.TNaimLsm)
        Me.SplitLsm.Panel1.Controls.Add(Me.LNaimLsm)
        '
        'SplitLsm.Panel2
        '
        Me.SplitLsm.Panel2.Controls.Add(Me.dgvLsm)
        Me.SplitLsm.Panel2.Controls.Add(Me.TNamer)
        Me.SplitLsm.Panel2.Controls.Add(Me.DownL)
        Me.SplitLsm.Panel2.Controls.Add(Me.UpL)
        Me.SplitLsm.Size = New System.Drawing.Size(629, 524)
        Me.SplitLsm.SplitterDistance = 80
        Me.SplitLsm.TabIndex = 69
        '
        'ContSm
        '
        Me.ContSm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MInsL, Me.MRenumL, Me.ToolStripSeparator1, Me.MDelL, Me.MCopyL, Me.MPasteL, Me.ToolStripSeparator2, Me.MAutoL, Me.MetalV, Me.MParam, Me.ToolStripSeparator3, Me.MNewLR, Me.MDelLR, Me.ToolStripSeparator4, Me.MkfL, Me.TkfL, Me.MkfLR, Me.TkfLR})
        Me.ContSm.Name = "ContSm"
        Me.ContSm.Size = New System.Drawing.Size(216, 338)
        '
        'MInsL
        '
        Me.MInsL.Image = CType(resources.GetObject("MInsL.Image"), System.Drawing.Image)
        Me.MInsL.Name = "MInsL"
        Me.MInsL.Size = New System.Drawing.Size(215, 22)
        Me.MInsL.Text = "Добавить"
        '
        'MRenumL
        '
        Me.MRenumL.Name = "MRenumL"
        Me.MRenumL.Size = New System.Drawing.Size(215, 22)
        Me.MRenumL.Text = "Перенумерация"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(212, 6)
        '
        'MDelL
        '
        Me.MDelL.Image = CType(resources.GetObject("MDelL.Image"), System.Drawing.Image)
        Me.MDelL.Name = "MDelL"
        Me.MDelL.Size = New System.Drawing.Size(215, 22)
        Me.MDelL.Text = "Удалить"
        '
        'MCopyL
        '
        Me.MCopyL.Image = CType(resources.GetObject("MCopyL.Image"), System.Drawing.Image)
        Me.MCopyL.Name = "MCopyL"
        Me.MCopyL.Size = New System.Drawing.Size(215, 22)
        Me.MCopyL.Text = "Копировать"
        '
        'MPasteL
        '
        Me.MPasteL.Enabled = False
        Me.MPasteL.Image = CType(resources.GetObject("MPasteL.Image"), System.Drawing.Image)
        Me.MPasteL.Name = "MPasteL"
        Me.MPasteL.Size = New System.Drawing.Size(215, 22)
        Me.MPasteL.Text = "Вставить"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(212, 6)
        '
        'MAutoL
        '
        Me.MAutoL.Image = CType(resources.GetObject("MAutoL.Image"), System.Drawing.Image)
        Me.MAutoL.Name = "MAutoL"
        Me.MAutoL.Size = New System.Drawing.Size(215, 22)
        Me.MAutoL.Text = "Автопоиск"
        '
        'MetalV
        '
        Me.MetalV.Name = "MetalV"
        Me.MetalV.Size = New System.Drawing.Size(215, 22)
        Me.MetalV.Text = "Эталонные объемы из БД"
        '
        'MParam
        '
        Me.MParam.Name = "MParam"
        Me.MParam.ShortcutKeyDisplayString = ""
        Me.MParam.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.MParam.Size = New System.Drawing.Size(215, 22)
        Me.MParam.Text = "Заголовок сметы"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
        '
        'MNewLR
        '
        Me.MNewLR.Name = "MNewLR"
        Me.MNewLR.Size = New System.Drawing.Size(215, 22)
        Me.MNewLR.Text = "Новый раздел"
        '
        'MDelLR
        '
        Me.MDelLR.Name = "MDelLR"
        Me.MDelLR.Size = New System.Drawing.Size(215, 22)
        Me.MDelLR.Text = "Удалить раздел"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(212, 6)
        '
        'MkfL
        '
        Me.MkfL.Name = "MkfL"
        Me.MkfL.Size = New System.Drawing.Size(215, 22)
        Me.MkfL.Text = "Коэффициент к смете"
        '
        'TkfL
        '
        Me.TkfL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TkfL.ForeColor = System.Drawing.Color.Maroon
        Me.TkfL.Name = "TkfL"
        Me.TkfL.Size = New System.Drawing.Size(100, 21)
        '
        'MkfLR
        '
        Me.MkfLR.Name = "MkfLR"
        Me.MkfLR.Size = New System.Drawing.Size(215, 22)
        Me.MkfLR.Text = "Коэффициент к разделу"
        '
        'TkfLR
        '
        Me.TkfLR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TkfLR.ForeColor = System.Drawing.Color.Maroon
        Me.TkfLR.Name = "TkfLR"
        Me.TkfLR.Size = New System.Drawing.Size(100, 21)
        '
        'LSm0
        '
        Me.LSm0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LSm0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LSm0.Location = New System.Drawing.Point(445, 19)
        Me.LSm0.Name = "LSm0"
        Me.LSm0.Size = New System.Drawing.Size(112, 14)
        Me.LSm0.TabIndex = 69
        Me.LSm0.Text = "Итого по смете"
        Me.LSm0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Vid
        '
        Me.Vid.Items.AddRange(New Object() {"СМР", "Оборудование", "Прочие затраты"})
        Me.Vid.Location = New System.Drawing.Point(138, 56)
        Me.Vid.Name = "Vid"
        Me.Vid.Size = New System.Drawing.Size(168, 21)
        Me.Vid.TabIndex = 2
        '
        'LSm2
        '
        Me.LSm2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LSm2.Location = New System.Drawing.Point(510, 43)
        Me.LSm2.Name = "LSm2"
        Me.LSm2.Size = New System.Drawing.Size(112, 14)
        Me.LSm2.TabIndex = 68
        Me.LSm2.Text = "в текущих ценах"
        Me.LSm2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LVid
        '
        Me.LVid.Location = New System.Drawing.Point(138, 39)
        Me.LVid.Name = "LVid"
        Me.LVid.Size = New System.Drawing.Size(80, 14)
        Me.LVid.TabIndex = 13
        Me.LVid.Text = "Вид сметы"
        '
        'LSm1
        '
        Me.LSm1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LSm1.Location = New System.Drawing.Point(389, 43)
        Me.LSm1.Name = "LSm1"
        Me.LSm1.Size = New System.Drawing.Size(112, 14)
        Me.LSm1.TabIndex = 67
        Me.LSm1.Text = "в ценах 2000 г."
        Me.LSm1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TNomerLsm
        '
        Me.TNomerLsm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TNomerLsm.Location = New System.Drawing.Point(6, 56)
        Me.TNomerLsm.Name = "TNomerLsm"
        Me.TNomerLsm.Size = New System.Drawing.Size(126, 20)
        Me.TNomerLsm.TabIndex = 1
        '
        'Sum2
        '
        Me.Sum2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sum2.BackColor = System.Drawing.SystemColors.Window
        Me.Sum2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Sum2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Sum2.Location = New System.Drawing.Point(510, 57)
        Me.Sum2.Name = "Sum2"
        Me.Sum2.ReadOnly = True
        Me.Sum2.Size = New System.Drawing.Size(112, 20)
        Me.Sum2.TabIndex = 66
        Me.Sum2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LNomerLsm
        '
        Me.LNomerLsm.Location = New System.Drawing.Point(6, 39)
        Me.LNomerLsm.Name = "LNomerLsm"
        Me.LNomerLsm.Size = New System.Drawing.Size(80, 14)
        Me.LNomerLsm.TabIndex = 12
        Me.LNomerLsm.Text = "Номер"
        Me.LNomerLsm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sum1
        '
        Me.Sum1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sum1.BackColor = System.Drawing.SystemColors.Window
        Me.Sum1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Sum1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Sum1.Location = New System.Drawing.Point(389, 57)
        Me.Sum1.Name = "Sum1"
        Me.Sum1.ReadOnly = True
        Me.Sum1.Size = New System.Drawing.Size(112, 20)
        Me.Sum1.TabIndex = 5
        Me.Sum1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TNaimLsm
        '
        Me.TNaimLsm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TNaimLsm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TNaimLsm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TNaimLsm.Location = New System.Drawing.Point(6, 19)
        Me.TNaimLsm.Name = "TNaimLsm"
        Me.TNaimLsm.Size = New System.Drawing.Size(373, 20)
        Me.TNaimLsm.TabIndex = 0
        '
        'LNaimLsm
        '
        Me.LNaimLsm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LNaimLsm.Location = New System.Drawing.Point(6, 5)
        Me.LNaimLsm.Name = "LNaimLsm"
        Me.LNaimLsm.Size = New System.Drawing.Size(144, 14)
        Me.LNaimLsm.TabIndex = 11
        Me.LNaimLsm.Text = "Наименование"
        Me.LNaimLsm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvLsm
        '
        Me.dgvLsm.AllowUserToDeleteRows = False
        Me.dgvLsm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Beige
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLsm.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvLsm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLsm.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.m, Me.R, Me.nn, Me.p, Me.naime, Me.izm, Me.k, Me.e1, Me.e2, Me.s1, Me.s2})
        Me.dgvLsm.ContextMenuStrip = Me.ContSm
        Me.dgvLsm.DoubleBuffered = False
        Me.dgvLsm.EnableHeadersVisualStyles = False
        Me.dgvLsm.Location = New System.Drawing.Point(3, 3)
        Me.dgvLsm.Name = "dgvLsm"
        Me.dgvLsm.Size = New System.Drawing.Size(623, 360)
        Me.dgvLsm.TabIndex = 60
        '
        'm
        '
        Me.m.DataPropertyName = "m"
        Me.m.HeaderText = "m"
        Me.m.MinimumWidth = 2
        Me.m.Name = "m"
        Me.m.ReadOnly = True
        Me.m.Visible = False
        Me.m.Width = 2
        '
        'R
        '
        Me.R.DataPropertyName = "R"
        Me.R.HeaderText = "R"
        Me.R.MinimumWidth = 2
        Me.R.Name = "R"
        Me.R.ReadOnly = True
        Me.R.Visible = False
        Me.R.Width = 2
        '
        'nn
        '
        Me.nn.DataPropertyName = "nom"
        Me.nn.HeaderText = "№"
        Me.nn.Name = "nn"
        Me.nn.ReadOnly = True
        Me.nn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.nn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.nn.Width = 30
        '
        'p
        '
        Me.p.DataPropertyName = "p"
        DataGridViewCellStyle7.NullValue = "..."
        Me.p.DefaultCellStyle = DataGridViewCellStyle7
        Me.p.HeaderText = "Обоснование"
        Me.p.Name = "p"
        Me.p.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.p.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.p.Width = 85
        '
        'naime
        '
        Me.naime.DataPropertyName = "n"
        DataGridViewCellStyle8.NullValue = "<пусто>"
        Me.naime.DefaultCellStyle = DataGridViewCellStyle8
        Me.naime.HeaderText = "Наименование"
        Me.naime.Name = "naime"
        Me.naime.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.naime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'izm
        '
        Me.izm.DataPropertyName = "izm"
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.izm.DefaultCellStyle = DataGridViewCellStyle9
        Me.izm.HeaderText = "Ед.изм."
        Me.izm.Name = "izm"
        Me.izm.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.izm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.izm.Width = 60
        '
        'k
        '
        Me.k.DataPropertyName = "k"
        Me.k.CellTemplate = New WindowsApplication2.NumberCell
        Me.k.HeaderText = "Кол-во"
        Me.k.Name = "k"
        Me.k.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.k.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.k.Width = 60
        '
        'e1
        '
        Me.e1.DataPropertyName = "e1"
        Me.e1.CellTemplate = New WindowsApplication2.NumberCell
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "N2"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.e1.DefaultCellStyle = DataGridViewCellStyle10
        Me.e1.HeaderText = "Цена    2000г."
        Me.e1.Name = "e1"
        Me.e1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.e1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.e1.Width = 80
        '
        'e2
        '
        Me.e2.DataPropertyName = "e2"
        Me.e2.CellTemplate = New WindowsApplication2.NumberCell
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "N2"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.e2.DefaultCellStyle = DataGridViewCellStyle11
        Me.e2.HeaderText = "Цена   текущая"
        Me.e2.Name = "e2"
        Me.e2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.e2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.e2.Width = 80
        '
        's1
        '
        Me.s1.DataPropertyName = "s1"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle12.Format = "N0"
        Me.s1.DefaultCellStyle = DataGridViewCellStyle12
        Me.s1.HeaderText = "   Всего     2000г."
        Me.s1.Name = "s1"
        Me.s1.ReadOnly = True
        Me.s1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.s1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.s1.Width = 90
        '
        's2
        '
        Me.s2.DataPropertyName = "s2"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle13.Format = "N0"
        Me.s2.DefaultCellStyle = DataGridViewCellStyle13
        Me.s2.HeaderText = "   Всего    текущая"
        Me.s2.Name = "s2"
        Me.s2.ReadOnly = True
        Me.s2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.s2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.s2.Width = 90
        '
        'TNamer
        '
        Me.TNamer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TNamer.BackColor = System.Drawing.SystemColors.Window
        Me.TNamer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TNamer.Location = New System.Drawing.Point(60, 381)
        Me.TNamer.Multiline = True
        Me.TNamer.Name = "TNamer"
        Me.TNamer.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TNamer.Size = New System.Drawing.Size(565, 40)
        Me.TNamer.TabIndex = 59
        '
        'DownL
        '
        Me.DownL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DownL.BackColor = System.Drawing.Color.Beige
        Me.DownL.Image = CType(resources.GetObject("DownL.Image"), System.Drawing.Image)
        Me.DownL.Location = New System.Drawing.Point(8, 404)
        Me.DownL.Name = "DownL"
        Me.DownL.Size = New System.Drawing.Size(32, 32)
        Me.DownL.TabIndex = 99
        Me.ToolTip1.SetToolTip(Me.DownL, "Переместить вниз")
        Me.DownL.UseVisualStyleBackColor = False
        '
        'UpL
        '
        Me.UpL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UpL.BackColor = System.Drawing.Color.Beige
        Me.UpL.Image = CType(resources.GetObject("UpL.Image"), System.Drawing.Image)
        Me.UpL.Location = New System.Drawing.Point(8, 369)
        Me.UpL.Name = "UpL"
        Me.UpL.Size = New System.Drawing.Size(32, 32)
        Me.UpL.TabIndex = 98
        Me.ToolTip1.SetToolTip(Me.UpL, "Переместить вверх")
        Me.UpL.UseVisualStyleBackColor = False
        '
        'PanStr
        '
        Me.PanStr.BackColor = System.Drawing.Color.AntiqueWhite
        Me.PanStr.ContextMenuStrip = Me.ContStr
        Me.PanStr.Controls.Add(Me.LStIt)
        Me.PanStr.Controls.Add(Me.DownS)
        Me.PanStr.Controls.Add(Me.UpS)
        Me.PanStr.Controls.Add(Me.BtnKfStr)
        Me.PanStr.Controls.Add(Me.TStIt1)
        Me.PanStr.Controls.Add(Me.TStIt2)
        Me.PanStr.Controls.Add(Me.LStPR)
        Me.PanStr.Controls.Add(Me.StPR1)
        Me.PanStr.Controls.Add(Me.StPR2)
        Me.PanStr.Controls.Add(Me.LStOB)
        Me.PanStr.Controls.Add(Me.StOB1)
        Me.PanStr.Controls.Add(Me.StOB2)
        Me.PanStr.Controls.Add(Me.LStSMR)
        Me.PanStr.Controls.Add(Me.StSMR1)
        Me.PanStr.Controls.Add(Me.StSMR2)
        Me.PanStr.Controls.Add(Me.LSt2)
        Me.PanStr.Controls.Add(Me.LSt1)
        Me.PanStr.Controls.Add(Me.dgStr)
        Me.PanStr.Controls.Add(Me.Lstr1)
        Me.PanStr.Controls.Add(Me.TNomerStr)
        Me.PanStr.Controls.Add(Me.Lstr2)
        Me.PanStr.Controls.Add(Me.TNaimStr)
        Me.PanStr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanStr.Location = New System.Drawing.Point(163, 42)
        Me.PanStr.Name = "PanStr"
        Me.PanStr.Size = New System.Drawing.Size(629, 524)
        Me.PanStr.TabIndex = 21
        Me.PanStr.Visible = False
        '
        'ContStr
        '
        Me.ContStr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MStrSave, Me.MenuItem12, Me.MStrAdd, Me.MStrDel, Me.MenuItem16, Me.MStrExport, Me.MStrRenum, Me.MStrPrint})
        Me.ContStr.Name = "ContStr"
        Me.ContStr.Size = New System.Drawing.Size(165, 148)
        '
        'MStrSave
        '
        Me.MStrSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.MStrSave.Image = CType(resources.GetObject("MStrSave.Image"), System.Drawing.Image)
        Me.MStrSave.Name = "MStrSave"
        Me.MStrSave.Size = New System.Drawing.Size(164, 22)
        Me.MStrSave.Text = "Сохранить"
        '
        'MenuItem12
        '
        Me.MenuItem12.Name = "MenuItem12"
        Me.MenuItem12.Size = New System.Drawing.Size(161, 6)
        '
        'MStrAdd
        '
        Me.MStrAdd.Image = CType(resources.GetObject("MStrAdd.Image"), System.Drawing.Image)
        Me.MStrAdd.Name = "MStrAdd"
        Me.MStrAdd.Size = New System.Drawing.Size(164, 22)
        Me.MStrAdd.Text = "Привязать"
        '
        'MStrDel
        '
        Me.MStrDel.Image = CType(resources.GetObject("MStrDel.Image"), System.Drawing.Image)
        Me.MStrDel.Name = "MStrDel"
        Me.MStrDel.Size = New System.Drawing.Size(164, 22)
        Me.MStrDel.Text = "Освободить"
        '
        'MenuItem16
        '
        Me.MenuItem16.Name = "MenuItem16"
        Me.MenuItem16.Size = New System.Drawing.Size(161, 6)
        '
        'MStrExport
        '
        Me.MStrExport.Name = "MStrExport"
        Me.MStrExport.Size = New System.Drawing.Size(164, 22)
        Me.MStrExport.Text = "Экспорт в Excel"
        Me.MStrExport.Visible = False
        '
        'MStrRenum
        '
        Me.MStrRenum.Name = "MStrRenum"
        Me.MStrRenum.Size = New System.Drawing.Size(164, 22)
        Me.MStrRenum.Text = "Перенумерация"
        '
        'MStrPrint
        '
        Me.MStrPrint.Image = CType(resources.GetObject("MStrPrint.Image"), System.Drawing.Image)
        Me.MStrPrint.Name = "MStrPrint"
        Me.MStrPrint.Size = New System.Drawing.Size(164, 22)
        Me.MStrPrint.Text = "Печать"
        '
        'LStIt
        '
        Me.LStIt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LStIt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LStIt.Location = New System.Drawing.Point(504, 454)
        Me.LStIt.Name = "LStIt"
        Me.LStIt.Size = New System.Drawing.Size(124, 14)
        Me.LStIt.TabIndex = 100
        Me.LStIt.Text = "Всего"
        Me.LStIt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DownS
        '
        Me.DownS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DownS.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.DownS.Image = CType(resources.GetObject("DownS.Image"), System.Drawing.Image)
        Me.DownS.Location = New System.Drawing.Point(24, 488)
        Me.DownS.Name = "DownS"
        Me.DownS.Size = New System.Drawing.Size(32, 32)
        Me.DownS.TabIndex = 99
        Me.ToolTip1.SetToolTip(Me.DownS, "Переместить смету вниз")
        Me.DownS.UseVisualStyleBackColor = False
        '
        'UpS
        '
        Me.UpS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UpS.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.UpS.Image = CType(resources.GetObject("UpS.Image"), System.Drawing.Image)
        Me.UpS.Location = New System.Drawing.Point(24, 456)
        Me.UpS.Name = "UpS"
        Me.UpS.Size = New System.Drawing.Size(32, 32)
        Me.UpS.TabIndex = 98
        Me.ToolTip1.SetToolTip(Me.UpS, "Переместить смету вверх")
        Me.UpS.UseVisualStyleBackColor = False
        '
        'BtnKfStr
        '
        Me.BtnKfStr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnKfStr.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.BtnKfStr.FlatAppearance.BorderColor = System.Drawing.Color.SaddleBrown
        Me.BtnKfStr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnKfStr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BtnKfStr.Image = CType(resources.GetObject("BtnKfStr.Image"), System.Drawing.Image)
        Me.BtnKfStr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnKfStr.Location = New System.Drawing.Point(80, 476)
        Me.BtnKfStr.Name = "BtnKfStr"
        Me.BtnKfStr.Size = New System.Drawing.Size(104, 28)
        Me.BtnKfStr.TabIndex = 95
        Me.BtnKfStr.Text = "Итоги"
        Me.ToolTip1.SetToolTip(Me.BtnKfStr, "Добавить дополнительные начисления")
        Me.BtnKfStr.UseVisualStyleBackColor = False
        '
        'TStIt1
        '
        Me.TStIt1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TStIt1.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.TStIt1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TStIt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TStIt1.Location = New System.Drawing.Point(504, 476)
        Me.TStIt1.Name = "TStIt1"
        Me.TStIt1.ReadOnly = True
        Me.TStIt1.Size = New System.Drawing.Size(122, 20)
        Me.TStIt1.TabIndex = 92
        Me.TStIt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TStIt2
        '
        Me.TStIt2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TStIt2.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.TStIt2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TStIt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TStIt2.Location = New System.Drawing.Point(504, 498)
        Me.TStIt2.Name = "TStIt2"
        Me.TStIt2.ReadOnly = True
        Me.TStIt2.Size = New System.Drawing.Size(122, 20)
        Me.TStIt2.TabIndex = 93
        Me.TStIt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LStPR
        '
        Me.LStPR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LStPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LStPR.Location = New System.Drawing.Point(410, 454)
        Me.LStPR.Name = "LStPR"
        Me.LStPR.Size = New System.Drawing.Size(89, 14)
        Me.LStPR.TabIndex = 91
        Me.LStPR.Text = "Прочие"
        Me.LStPR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StPR1
        '
        Me.StPR1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StPR1.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.StPR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StPR1.Location = New System.Drawing.Point(410, 476)
        Me.StPR1.Name = "StPR1"
        Me.StPR1.ReadOnly = True
        Me.StPR1.Size = New System.Drawing.Size(89, 20)
        Me.StPR1.TabIndex = 89
        Me.StPR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StPR2
        '
        Me.StPR2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StPR2.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.StPR2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StPR2.Location = New System.Drawing.Point(410, 498)
        Me.StPR2.Name = "StPR2"
        Me.StPR2.ReadOnly = True
        Me.StPR2.Size = New System.Drawing.Size(89, 20)
        Me.StPR2.TabIndex = 90
        Me.StPR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LStOB
        '
        Me.LStOB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LStOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LStOB.Location = New System.Drawing.Point(320, 454)
        Me.LStOB.Name = "LStOB"
        Me.LStOB.Size = New System.Drawing.Size(89, 14)
        Me.LStOB.TabIndex = 88
        Me.LStOB.Text = "Оборудование"
        Me.LStOB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StOB1
        '
        Me.StOB1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StOB1.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.StOB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StOB1.ForeColor = System.Drawing.Color.Black
        Me.StOB1.Location = New System.Drawing.Point(320, 476)
        Me.StOB1.Name = "StOB1"
        Me.StOB1.ReadOnly = True
        Me.StOB1.Size = New System.Drawing.Size(89, 20)
        Me.StOB1.TabIndex = 87
        Me.StOB1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StOB2
        '
        Me.StOB2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StOB2.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.StOB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StOB2.ForeColor = System.Drawing.Color.Black
        Me.StOB2.Location = New System.Drawing.Point(320, 498)
        Me.StOB2.Name = "StOB2"
        Me.StOB2.ReadOnly = True
        Me.StOB2.Size = New System.Drawing.Size(89, 20)
        Me.StOB2.TabIndex = 86
        Me.StOB2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LStSMR
        '
        Me.LStSMR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LStSMR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LStSMR.Location = New System.Drawing.Point(230, 454)
        Me.LStSMR.Name = "LStSMR"
        Me.LStSMR.Size = New System.Drawing.Size(89, 14)
        Me.LStSMR.TabIndex = 85
        Me.LStSMR.Text = "СМР"
        Me.LStSMR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StSMR1
        '
        Me.StSMR1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StSMR1.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.StSMR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StSMR1.Location = New System.Drawing.Point(230, 476)
        Me.StSMR1.Name = "StSMR1"
        Me.StSMR1.ReadOnly = True
        Me.StSMR1.Size = New System.Drawing.Size(89, 20)
        Me.StSMR1.TabIndex = 83
        Me.StSMR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StSMR2
        '
        Me.StSMR2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StSMR2.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.StSMR2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.StSMR2.Location = New System.Drawing.Point(230, 498)
        Me.StSMR2.Name = "StSMR2"
        Me.StSMR2.ReadOnly = True
        Me.StSMR2.Size = New System.Drawing.Size(89, 20)
        Me.StSMR2.TabIndex = 84
        Me.StSMR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LSt2
        '
        Me.LSt2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LSt2.Location = New System.Drawing.Point(118, 502)
        Me.LSt2.Name = "LSt2"
        Me.LSt2.Size = New System.Drawing.Size(112, 14)
        Me.LSt2.TabIndex = 82
        Me.LSt2.Text = "в текущих ценах"
        Me.LSt2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LSt1
        '
        Me.LSt1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LSt1.Location = New System.Drawing.Point(118, 480)
        Me.LSt1.Name = "LSt1"
        Me.LSt1.Size = New System.Drawing.Size(112, 14)
        Me.LSt1.TabIndex = 81
        Me.LSt1.Text = "в ценах 2000 г."
        Me.LSt1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgStr
        '
        Me.dgStr.AllowUserToAddRows = False
        Me.dgStr.AllowUserToResizeRows = False
        Me.dgStr.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgStr.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.AntiqueWhite
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgStr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgStr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgStr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.nom, Me.Nomm, Me.Naim, Me.Sum_SMR1, Me.Sum_SMR2, Me.Sum_OB1, Me.Sum_OB2, Me.Sum_PR1, Me.Sum_PR2, Me.Gl, Me.N, Me.T})
        Me.dgStr.ContextMenuStrip = Me.ContStr
        Me.dgStr.EnableHeadersVisualStyles = False
        Me.dgStr.Location = New System.Drawing.Point(0, 56)
        Me.dgStr.MultiSelect = False
        Me.dgStr.Name = "dgStr"
        Me.dgStr.RowHeadersVisible = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.PapayaWhip
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.Tan
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.Black
        Me.dgStr.RowsDefaultCellStyle = DataGridViewCellStyle16
        Me.dgStr.RowTemplate.Height = 20
        Me.dgStr.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dgStr.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgStr.Size = New System.Drawing.Size(628, 394)
        Me.dgStr.TabIndex = 41
        '
        'nom
        '
        Me.nom.DataPropertyName = "nom"
        Me.nom.HeaderText = "№"
        Me.nom.Name = "nom"
        Me.nom.ReadOnly = True
        Me.nom.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.nom.Width = 25
        '
        'Nomm
        '
        Me.Nomm.DataPropertyName = "Nomm"
        Me.Nomm.HeaderText = "Номер"
        Me.Nomm.Name = "Nomm"
        Me.Nomm.ReadOnly = True
        Me.Nomm.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nomm.Width = 70
        '
        'Naim
        '
        Me.Naim.DataPropertyName = "Naim"
        Me.Naim.HeaderText = "Наименование"
        Me.Naim.Name = "Naim"
        Me.Naim.ReadOnly = True
        Me.Naim.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Naim.Width = 180
        '
        'Sum_SMR1
        '
        Me.Sum_SMR1.DataPropertyName = "SumSMR1"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Format = "N0"
        Me.Sum_SMR1.DefaultCellStyle = DataGridViewCellStyle17
        Me.Sum_SMR1.HeaderText = "   СМР     2000г."
        Me.Sum_SMR1.Name = "Sum_SMR1"
        Me.Sum_SMR1.ReadOnly = True
        Me.Sum_SMR1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Sum_SMR1.Width = 90
        '
        'Sum_SMR2
        '
        Me.Sum_SMR2.DataPropertyName = "SumSMR2"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "N0"
        Me.Sum_SMR2.DefaultCellStyle = DataGridViewCellStyle18
        Me.Sum_SMR2.HeaderText = "   СМР    тек.цены"
        Me.Sum_SMR2.Name = "Sum_SMR2"
        Me.Sum_SMR2.ReadOnly = True
        Me.Sum_SMR2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Sum_OB1
        '
        Me.Sum_OB1.DataPropertyName = "SumOB1"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle19.Format = "N0"
        Me.Sum_OB1.DefaultCellStyle = DataGridViewCellStyle19
        Me.Sum_OB1.HeaderText = "Оборудование 2000г."
        Me.Sum_OB1.Name = "Sum_OB1"
        Me.Sum_OB1.ReadOnly = True
        Me.Sum_OB1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Sum_OB1.Width = 90
        '
        'Sum_OB2
        '
        Me.Sum_OB2.DataPropertyName = "SumOB2"
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle23.Format = "N0"
        Me.Sum_OB2.DefaultCellStyle = DataGridViewCellStyle23
        Me.Sum_OB2.HeaderText = "Оборудование тек.цены"
        Me.Sum_OB2.Name = "Sum_OB2"
        Me.Sum_OB2.ReadOnly = True
        Me.Sum_OB2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Sum_PR1
        '
        Me.Sum_PR1.DataPropertyName = "SumPR1"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.Format = "N0"
        Me.Sum_PR1.DefaultCellStyle = DataGridViewCellStyle20
        Me.Sum_PR1.HeaderText = " Прочие   2000г."
        Me.Sum_PR1.Name = "Sum_PR1"
        Me.Sum_PR1.ReadOnly = True
        Me.Sum_PR1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Sum_PR1.Width = 90
        '
        'Sum_PR2
        '
        Me.Sum_PR2.DataPropertyName = "SumPR2"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.Format = "N0"
        Me.Sum_PR2.DefaultCellStyle = DataGridViewCellStyle21
        Me.Sum_PR2.HeaderText = "Прочие   тек.цены"
        Me.Sum_PR2.Name = "Sum_PR2"
        Me.Sum_PR2.ReadOnly = True
        Me.Sum_PR2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Gl
        '
        Me.Gl.DataPropertyName = "Gl"
        Me.Gl.HeaderText = "Глава"
        Me.Gl.Name = "Gl"
        Me.Gl.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.Gl.Visible = False
        '
        'N
        '
        Me.N.DataPropertyName = "Nomer"
        Me.N.HeaderText = "N"
        Me.N.Name = "N"
        Me.N.Visible = False
        '
        'T
        '
        Me.T.DataPropertyName = "Tip"
        Me.T.HeaderText = "T"
        Me.T.Name = "T"
        Me.T.Visible = False
        '
        'Lstr1
        '
        Me.Lstr1.Location = New System.Drawing.Point(3, 2)
        Me.Lstr1.Name = "Lstr1"
        Me.Lstr1.Size = New System.Drawing.Size(80, 14)
        Me.Lstr1.TabIndex = 40
        Me.Lstr1.Text = "Номер"
        Me.Lstr1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TNomerStr
        '
        Me.TNomerStr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TNomerStr.Location = New System.Drawing.Point(3, 18)
        Me.TNomerStr.Name = "TNomerStr"
        Me.TNomerStr.Size = New System.Drawing.Size(128, 20)
        Me.TNomerStr.TabIndex = 1
        '
        'Lstr2
        '
        Me.Lstr2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Lstr2.Location = New System.Drawing.Point(135, 2)
        Me.Lstr2.Name = "Lstr2"
        Me.Lstr2.Size = New System.Drawing.Size(144, 14)
        Me.Lstr2.TabIndex = 38
        Me.Lstr2.Text = "Наименование"
        Me.Lstr2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TNaimStr
        '
        Me.TNaimStr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TNaimStr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TNaimStr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TNaimStr.Location = New System.Drawing.Point(135, 18)
        Me.TNaimStr.Multiline = True
        Me.TNaimStr.Name = "TNaimStr"
        Me.TNaimStr.Size = New System.Drawing.Size(488, 33)
        Me.TNaimStr.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.Tab)
        Me.Controls.Add(Me.PanSm)
        Me.Controls.Add(Me.PanStr)
        Me.Controls.Add(Me.PanLsm)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TreeDB)
        Me.Controls.Add(Me.tBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ТЭО-Смета"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ContTreeDB.ResumeLayout(False)
        Me.Tab.ResumeLayout(False)
        Me.TabParam.ResumeLayout(False)
        Me.TabParam.PerformLayout()
        Me.TabFind.ResumeLayout(False)
        Me.TabFind.PerformLayout()
        Me.PanSm.ResumeLayout(False)
        Me.PanSm.PerformLayout()
        Me.ContOsm.ResumeLayout(False)
        CType(Me.DgSmeta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanLsm.ResumeLayout(False)
        Me.SplitLsm.Panel1.ResumeLayout(False)
        Me.SplitLsm.Panel1.PerformLayout()
        Me.SplitLsm.Panel2.ResumeLayout(False)
        Me.SplitLsm.Panel2.PerformLayout()
        CType(Me.SplitLsm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitLsm.ResumeLayout(False)
        Me.ContSm.ResumeLayout(False)
        Me.ContSm.PerformLayout()
        CType(Me.dgvLsm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanStr.ResumeLayout(False)
        Me.PanStr.PerformLayout()
        Me.ContStr.ResumeLayout(False)
        CType(Me.dgStr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
